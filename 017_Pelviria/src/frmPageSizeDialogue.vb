''' <summary>
''' A page-size dialog that offers preset ISO, US and envelope sizes in millimetres alongside custom
''' width, height and four margins. On load, the preset list is bound to an owner-drawn combo box.
''' When the dialog is shown, it selects the preset matching the dimensions already in the boxes,
''' counting landscape as swapped width and height. After that, choosing a preset fills the boxes,
''' typing a dimension switches the combo back to Custom, and toggling orientation swaps width and
''' height. Three flags, Initialised, LandscapeChanging and the focus checks, stop these handlers
''' from overwriting each other or the starting values.
''' </summary>
Public Class frmPageSizeDialogue

    ''' <summary>
    ''' Stays False until the Shown handler finishes, so preset selections made while the dialog
    ''' opens keep the incoming margins and dimensions.
    ''' </summary>
    Private Initialised As Boolean = False
    Private PaperSizes As New List(Of PaperSize)

    ''' <summary>
    ''' Set only during the orientation swap so the TextChanged handlers do not treat the swapped
    ''' values as a custom size.
    ''' </summary>
    Private LandscapeChanging As Boolean = False

    ''' <summary>
    ''' Entries with Id 0, 100, 200 and 300 have an empty name and zero size. Id 0 is the blank
    ''' first entry, and the other three are drawn as separator lines.
    ''' </summary>
    Private Sub PopulatePaperSizes()

        PaperSizes.Add(New PaperSize(0, "", 0, 0))

        'A
        PaperSizes.Add(New PaperSize(1, "ISO A3 (297mm x 420mm)", 297, 420))
        PaperSizes.Add(New PaperSize(2, "ISO A4 (210mm x 297mm)", 210, 297))
        PaperSizes.Add(New PaperSize(3, "ISO A5 (148mm x 210mm)", 148, 210))
        PaperSizes.Add(New PaperSize(4, "ISO A6 (105mm x 148mm)", 105, 148))

        PaperSizes.Add(New PaperSize(100, "", 0, 0))

        'US
        PaperSizes.Add(New PaperSize(101, "US Letter (216mm x 280mm)", 216, 280))
        PaperSizes.Add(New PaperSize(102, "US Legal (216mm x 356mm)", 216, 356))
        PaperSizes.Add(New PaperSize(103, "US Tabloid (279mm x 432mm)", 279, 432))

        PaperSizes.Add(New PaperSize(200, "", 0, 0))

        PaperSizes.Add(New PaperSize(201, "C6 Envelope (114mm x 162mm)", 114, 162))
        PaperSizes.Add(New PaperSize(202, "C5 Envelope (162mm x 229mm)", 162, 229))
        PaperSizes.Add(New PaperSize(203, "C4 Envelope (229mm x 324mm)", 229, 324))
        PaperSizes.Add(New PaperSize(204, "DL Envelope (110mm x 220mm)", 110, 220))

        PaperSizes.Add(New PaperSize(300, "", 0, 0))

        ' Custom has zero width, which the selection handler uses to tell it apart from real
        ' presets.
        PaperSizes.Add(New PaperSize(301, "Custom", 0, 0))


    End Sub

    ''' <summary>
    ''' Holds dimensions in whole millimetres, with Width as the short side in portrait for every
    ''' preset.
    ''' </summary>
    Private Class PaperSize

        Public Id As Integer
        Public Name As String

        Public Width As Integer
        Public Height As Integer

        Public Sub New(id As Integer, Name As String, Width As Integer, Height As Integer)
            Me.Id = id
            Me.Name = Name
            Me.Height = Height
            Me.Width = Width
        End Sub

        ''' <summary>
        ''' Supplies the text the combo box matches when its Text is set to "Custom".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

    ''' <summary>
    ''' Checks the fields in order and stops at the first failure with a message. DialogResult is
    ''' set to OK only when every check passes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not IsNumeric(Me.txtWidth.Text) Then
            MessageBox.Show("Width is not a valid number.")
            Exit Sub
        End If

        If Not IsNumeric(Me.txtHeight.Text) Then
            MessageBox.Show("Height is not a valid number.")
            Exit Sub
        End If

        ' The checks round first, so "0.4" becomes 0 and is rejected, while "1.5" becomes 2.
        If Math.Round(CDbl(Me.txtWidth.Text)) < 1 Then
            MessageBox.Show("Width must be greater than zero.")
            Exit Sub
        End If

        If Math.Round(CDbl(Me.txtHeight.Text)) < 1 Then
            MessageBox.Show("Height must be greater than zero.")
            Exit Sub
        End If

        If Math.Round(CDbl(Me.txtWidth.Text)) > 9999 Then
            MessageBox.Show("Width must be less than 10000.")
            Exit Sub
        End If

        If Math.Round(CDbl(Me.txtHeight.Text)) > 9999 Then
            MessageBox.Show("Height must be less than 10000.")
            Exit Sub
        End If

        ' Margins are not rounded and may be negative, so any value from -9999 to 9999 passes, for
        ' example -5.5.
        If Not IsNumeric(Me.txtLeftMargin.Text) Then
            MessageBox.Show("Left margin is not a valid number.")
            Exit Sub
        End If

        If CSng(Me.txtLeftMargin.Text) < -9999 Then
            MessageBox.Show("Left margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(Me.txtLeftMargin.Text) > 9999 Then
            MessageBox.Show("Left margin must be less than 10000.")
            Exit Sub
        End If

        If Not IsNumeric(Me.txtRightMargin.Text) Then
            MessageBox.Show("Right margin is not a valid number.")
            Exit Sub
        End If

        If CSng(Me.txtRightMargin.Text) < -9999 Then
            MessageBox.Show("Right margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(Me.txtRightMargin.Text) > 9999 Then
            MessageBox.Show("Right margin must be less than 10000.")
            Exit Sub
        End If

        If Not IsNumeric(Me.txtTopMargin.Text) Then
            MessageBox.Show("Top margin is not a valid number.")
            Exit Sub
        End If

        If CSng(Me.txtTopMargin.Text) < -9999 Then
            MessageBox.Show("Top margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(Me.txtTopMargin.Text) > 9999 Then
            MessageBox.Show("Top margin must be less than 10000.")
            Exit Sub
        End If

        If Not IsNumeric(Me.txtBottomMargin.Text) Then
            MessageBox.Show("Bottom margin is not a valid number.")
            Exit Sub
        End If

        If CSng(Me.txtBottomMargin.Text) < -9999 Then
            MessageBox.Show("Bottom margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(Me.txtBottomMargin.Text) > 9999 Then
            MessageBox.Show("Bottom margin must be less than 10000.")
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Matches the incoming size against the presets. For example, landscape with width 297 and
    ''' height 210 matches A4. If nothing matches, the Custom selection made on load stays.
    ''' </summary>
    Private Sub frmPageSizeDialogue_Shown(sender As Object, e As EventArgs) Handles Me.Shown


        If IsNumeric(Me.txtWidth.Text) And IsNumeric(Me.txtHeight.Text) Then
            Dim I As Integer = 0
            For Each Item In Me.ddlPaperSize.Items
                If TypeOf Item Is PaperSize Then
                    Dim P As PaperSize = Item
                    If Me.rbLandscape.Checked Then
                        ' Both CDbl calls run even when the first comparison is false, because And
                        ' does not short-circuit.
                        If CDbl(Me.txtWidth.Text) = P.Height And CDbl(Me.txtHeight.Text) = P.Width Then
                            'Found It
                            ddlPaperSize.SelectedIndex = I
                            Exit For
                        End If
                    Else
                        If CDbl(Me.txtWidth.Text) = P.Width And CDbl(Me.txtHeight.Text) = P.Height Then
                            'Found It
                            ddlPaperSize.SelectedIndex = I
                            Exit For
                        End If
                    End If
                    I += 1
                End If
            Next
        End If

        Me.txtWidth.Focus()

        ' Set only after the initial selection, so later preset choices reset the margins and
        ' choosing Custom clears the dimensions.
        Me.Initialised = True

    End Sub

    Private Sub frmPageSizeDialogue_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PopulatePaperSizes()

        ' Binding fires SelectedValueChanged for the blank entry, which does nothing because its
        ' width is zero.
        ddlPaperSize.DataSource = Me.PaperSizes
        ' Setting Text selects the Custom entry by its name. Custom has zero width, and the
        ' dimensions are not cleared because Initialised is still False.
        ddlPaperSize.Text = "Custom"

    End Sub

    ''' <summary>
    ''' Draws items by hand so separator entries appear as a horizontal line rather than blank text.
    ''' </summary>
    Private Sub ddlPaperSize_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ddlPaperSize.DrawItem
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
            Exit Sub
        End If

        Dim Size As PaperSize = Me.ddlPaperSize.Items(e.Index)
        Dim TextBrush As Brush = Brushes.Black
        Dim stringleft As StringFormat = StringFormat.GenericTypographic

        e.DrawBackground()
        e.DrawFocusRectangle()

        ' Selected rows get white text to stay readable on the highlight background.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            TextBrush = Brushes.White
        End If

        stringleft.LineAlignment = StringAlignment.Center

        'Category separators
        If Size.Id = 100 OrElse Size.Id = 200 OrElse Size.Id = 300 Then
            e.Graphics.DrawLine(Pens.Black, 0, e.Bounds.Top + e.Bounds.Height \ 2, e.Bounds.Right, e.Bounds.Top + e.Bounds.Height \ 2)
        Else
            e.Graphics.DrawString(Size.ToString(), Me.ddlPaperSize.Font, TextBrush, 3, e.Bounds.Top + e.Bounds.Height \ 2, stringleft)
        End If
        stringleft.Dispose()
    End Sub

    Private Sub ddlPaperSize_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlPaperSize.SelectedValueChanged
        ' Skipped while a dimension box has focus. Otherwise the switch to Custom caused by typing
        ' would clear the box being edited.
        If Not Me.txtWidth.Focused AndAlso Not Me.txtHeight.Focused AndAlso Me.ddlPaperSize.SelectedItem IsNot Nothing Then
            Dim P As PaperSize = Me.ddlPaperSize.SelectedItem
            ' A separator cannot stay selected, so selection falls back to the blank entry at
            ' index 0.
            If P.Id = 100 OrElse P.Id = 200 OrElse P.Id = 300 Then
                'Line clicked
                ddlPaperSize.SelectedIndex = 0
            ElseIf P.Width > 0 Then
                ' Landscape fills the boxes rotated, so A4 becomes width 297 and height 210.
                If rbLandscape.Checked Then
                    Me.txtWidth.Text = P.Height
                    Me.txtHeight.Text = P.Width
                Else
                    Me.txtWidth.Text = P.Width
                    Me.txtHeight.Text = P.Height
                End If
                ' Each margin resets to 10 only after initialisation, keeping margins passed in
                ' when the dialog opens.
                If Initialised Then
                    Me.txtLeftMargin.Text = 10
                    Me.txtRightMargin.Text = 10
                    Me.txtTopMargin.Text = 10
                    Me.txtBottomMargin.Text = 10
                End If
            Else
                ' Choosing Custom, or the blank entry, empties both dimension boxes for the user
                ' to type new values.
                If Initialised Then
                    Me.txtWidth.Text = String.Empty
                    Me.txtHeight.Text = String.Empty
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typing a height marks the size as Custom. This is skipped while the combo has focus, because
    ''' its own handler is writing the boxes, and during an orientation swap.
    ''' </summary>
    Private Sub txtHeight_TextChanged(sender As Object, e As EventArgs) Handles txtHeight.TextChanged
        If Not Me.ddlPaperSize.Focused AndAlso Not Me.LandscapeChanging Then
            Me.ddlPaperSize.Text = "Custom"
        End If
    End Sub

    ''' <summary>
    ''' Same rule as for height: typed widths mark the size Custom, except during combo-driven
    ''' updates or an orientation swap.
    ''' </summary>
    Private Sub txtWidth_TextChanged(sender As Object, e As EventArgs) Handles txtWidth.TextChanged
        If Not Me.ddlPaperSize.Focused AndAlso Not Me.LandscapeChanging Then
            Me.ddlPaperSize.Text = "Custom"
        End If
    End Sub

    ''' <summary>
    ''' Fires whenever the portrait button is checked or unchecked, so one handler covers both
    ''' directions of the toggle.
    ''' </summary>
    Private Sub rbPortrait_CheckedChanged(sender As Object, e As EventArgs) Handles rbPortrait.CheckedChanged

        'If not initialised then everything not ready
        If Not Me.Initialised Then Exit Sub

        ' Raised around the swap so the preset still selected, now rotated, is not replaced by
        ' Custom.
        Me.LandscapeChanging = True

        Dim W As String = Me.txtWidth.Text
        Dim H As String = Me.txtHeight.Text

        ' Swaps the raw text, so 210 by 297 becomes 297 by 210 with no parsing.
        Me.txtWidth.Text = H
        Me.txtHeight.Text = W

        Me.LandscapeChanging = False

    End Sub

End Class
