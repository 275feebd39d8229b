' A modal dialog that collects the settings for a new report: a name, a report type, a paper size,
' page width and height, and four margins. Caller code sets ReportType before showing it and reads
' it back after OK. Load fills two combo boxes from in-memory lists, and Shown picks the paper
' size that matches any preset width and height. From then on, event handlers keep the size combo,
' the width and height boxes and the orientation buttons in step. Shared flags stop those handlers
' from firing back and forth. OK checks every field and closes with DialogResult.OK only when all
' checks pass.
Imports System.ComponentModel
Imports IXTETOR.Paperwork

Public Class frmNewReportDialogue
    ''' <summary>
    ''' Stays False through Load and Shown so that selection events raised while the combos are
    ''' bound do not overwrite ReportType or clear the width and height. Shown sets it True as its
    ''' last step.
    ''' </summary>
    Private Initialised As Boolean = False
    ''' <summary>
    ''' Set by the caller before the dialog opens to preselect a type. Once the dialog is
    ''' initialised, it follows the user's choice in ddlReportType.
    ''' </summary>
    Public Property ReportType As ReportTypes
    Private ReportTypes As New BindingList(Of ReportTypeInfo)
    Private PaperSizes As New BindingList(Of PaperSize)
    ''' <summary>
    ''' Filled by OK_Button_Click with the existing reports of the chosen type, for the
    ''' duplicate-name check.
    ''' </summary>
    Private Reports As List(Of IXTETOR.db.Report) = Nothing

#Region "Classes"
    ''' <summary>
    ''' Combo item for one report type. Id holds the ReportTypes value, and the blank entry with Id
    ''' 0 stands for no selection.
    ''' </summary>
    Private Class ReportTypeInfo
        Public Id As Integer
        Public Name As String

        Public Sub New(id As Integer, Name As String)
            Me.Id = id
            Me.Name = Name
        End Sub

        ''' <summary>
        ''' Gives the combo box the text it shows for this item.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' Combo item for one paper size, with Width and Height in millimetres for portrait
    ''' orientation. A width of 0 marks an entry with no fixed size: a blank entry, a separator or
    ''' Custom.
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

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
#End Region


    ''' <summary>
    ''' Puts a blank entry first, so a new dialog can show no type, which OK then rejects.
    ''' </summary>
    Private Sub PopulateReportTypes()
        ReportTypes.Add(New ReportTypeInfo(0, ""))
        ReportTypes.Add(New ReportTypeInfo(IXTETOR.Paperwork.ReportTypes.Customers, "Customers"))
        ReportTypes.Add(New ReportTypeInfo(IXTETOR.Paperwork.ReportTypes.OrdersAndInvoices, "Orders & Quotes"))
        ReportTypes.Add(New ReportTypeInfo(IXTETOR.Paperwork.ReportTypes.Products, "Products"))
        ReportTypes.Add(New ReportTypeInfo(IXTETOR.Paperwork.ReportTypes.PurchaseOrders, "Purchases"))
    End Sub

    ''' <summary>
    ''' Ids are grouped in hundreds, one group per family of sizes. Id 0 is a blank choice, and ids
    ''' 100, 200 and 300 are separators that the draw handler renders as lines.
    ''' </summary>
    Private Sub PopulatePaperSizes()
        PaperSizes.Add(New PaperSize(0, "", 0, 0))
        PaperSizes.Add(New PaperSize(1, "ISO A3 (297mm x 420mm)", 297, 420))
        PaperSizes.Add(New PaperSize(2, "ISO A4 (210mm x 297mm)", 210, 297))
        PaperSizes.Add(New PaperSize(3, "ISO A5 (148mm x 210mm)", 148, 210))
        PaperSizes.Add(New PaperSize(4, "ISO A6 (105mm x 148mm)", 105, 148))

        ' Separator before the US sizes. Choosing it resets the selection to the blank entry.
        PaperSizes.Add(New PaperSize(100, "", 0, 0))
        PaperSizes.Add(New PaperSize(101, "US Letter (216mm x 280mm)", 216, 280))
        PaperSizes.Add(New PaperSize(102, "US Legal (216mm x 356mm)", 216, 356))
        PaperSizes.Add(New PaperSize(103, "US Tabloid (279mm x 432mm)", 279, 432))

        PaperSizes.Add(New PaperSize(200, "", 0, 0))
        PaperSizes.Add(New PaperSize(201, "C6 Envelope (114mm x 162mm)", 114, 162))
        PaperSizes.Add(New PaperSize(202, "C5 Envelope (162mm x 229mm)", 162, 229))
        PaperSizes.Add(New PaperSize(203, "C4 Envelope (229mm x 324mm)", 229, 324))
        PaperSizes.Add(New PaperSize(204, "DL Envelope (110mm x 220mm)", 110, 220))

        ' Custom (301) has no size, so choosing it clears the width and height once the dialog is
        ' initialised.
        PaperSizes.Add(New PaperSize(300, "", 0, 0))
        PaperSizes.Add(New PaperSize(301, "Custom", 0, 0))
    End Sub

    ''' <summary>
    ''' Each check that fails shows a message and leaves without setting DialogResult, so the dialog
    ''' stays open for the user to correct the field. The checks run in the order of the fields on
    ''' the form.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Validate the contents of the template for user requirements
        If String.IsNullOrEmpty(txtName.Text.Trim()) Then
            MessageBox.Show("Name cannot be blank.")
            txtName.Focus()
            Exit Sub
        End If

        ' The blank placeholder entry has empty text, so it counts as no type selected.
        If ddlReportType.Text = String.Empty Then
            MessageBox.Show("Please select a document type.")
            ddlReportType.Focus()
            Exit Sub
        End If

        ' The blank entry and the separators have empty names. Custom passes because its text is
        ' "Custom".
        If ddlPaperSize.Text = String.Empty Then
            MessageBox.Show("Please select a paper size.")
            ddlPaperSize.Focus()
            Exit Sub
        End If

        ' Check if Report with same name already exists.
        Reports = List(ReportType, Nothing)
        ' Reports of the current ReportType are fetched, and names are compared
        ' case-insensitively, so "Invoice" clashes with "INVOICE". The comparison uses the text as
        ' typed, not the trimmed text.
        If Reports.Any((Function(Report) Report.ReportDescription.ToLower() = txtName.Text.ToLower())) Then
            MessageBox.Show("There is already a document with this name.")
            txtName.SelectAll()
            txtName.Focus()
            Exit Sub
        End If

        ' Both numbers must parse before they are converted with CDbl below, otherwise CDbl would
        ' throw.
        If Not IsNumeric(txtWidth.Text) Then
            MessageBox.Show("Width is not a valid number.")
            txtWidth.SelectAll()
            txtWidth.Focus()
            Exit Sub
        End If

        If Not IsNumeric(txtHeight.Text) Then
            MessageBox.Show("Height is not a valid number.")
            txtHeight.SelectAll()
            txtHeight.Focus()
            Exit Sub
        End If

        ' IsNumeric accepts decimals and the checks round them. For example "0.4" becomes 0 and is
        ' rejected, and "1.6" becomes 2.
        If Math.Round(CDbl(txtWidth.Text)) < 1 Then
            MessageBox.Show("Width must be greater than zero.")
            txtWidth.SelectAll()
            txtWidth.Focus()
            Exit Sub
        End If

        If Math.Round(CDbl(txtHeight.Text)) < 1 Then
            MessageBox.Show("Height must be greater than zero.")
            txtHeight.SelectAll()
            txtHeight.Focus()
            Exit Sub
        End If

        ' Math.Round rounds half to even, so "9999.4" passes as 9999, while "9999.5" rounds to
        ' 10000 and is rejected.
        If Math.Round(CDbl(txtWidth.Text)) > 9999 Then
            MessageBox.Show("Width must be less than 10000.")
            txtWidth.SelectAll()
            txtWidth.Focus()
            Exit Sub
        End If

        If Math.Round(CDbl(txtHeight.Text)) > 9999 Then
            MessageBox.Show("Height must be less than 10000.")
            txtHeight.SelectAll()
            txtHeight.Focus()
            Exit Sub
        End If


        ' Margins may be negative and are bounded to -9999 through 9999 inclusive. Unlike width
        ' and height, a failing margin does not get focus.
        If Not IsNumeric(txtLeftMargin.Text) Then
            MessageBox.Show("Left margin is not a valid number.")
            Exit Sub
        End If

        If CSng(txtLeftMargin.Text) < -9999 Then
            MessageBox.Show("Left margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(txtLeftMargin.Text) > 9999 Then
            MessageBox.Show("Left margin must be less than 10000.")
            Exit Sub
        End If


        If Not IsNumeric(txtRightMargin.Text) Then
            MessageBox.Show("Right margin is not a valid number.")
            Exit Sub
        End If

        If CSng(txtRightMargin.Text) < -9999 Then
            MessageBox.Show("Right margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(txtRightMargin.Text) > 9999 Then
            MessageBox.Show("Right margin must be less than 10000.")
            Exit Sub
        End If


        If Not IsNumeric(txtTopMargin.Text) Then
            MessageBox.Show("Top margin is not a valid number.")
            Exit Sub
        End If

        If CSng(txtTopMargin.Text) < -9999 Then
            MessageBox.Show("Top margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(txtTopMargin.Text) > 9999 Then
            MessageBox.Show("Top margin must be less than 10000.")
            Exit Sub
        End If


        If Not IsNumeric(txtBottomMargin.Text) Then
            MessageBox.Show("Bottom margin is not a valid number.")
            Exit Sub
        End If

        If CSng(txtBottomMargin.Text) < -9999 Then
            MessageBox.Show("Bottom margin must be greater than -10000.")
            Exit Sub
        End If

        If CSng(txtBottomMargin.Text) > 9999 Then
            MessageBox.Show("Bottom margin must be less than 10000.")
            Exit Sub
        End If

        ' Reached only when every check has passed. The caller reads the values from the form
        ' after it closes.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without any checks and without changing ReportType.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Paper sizes are bound first. Setting the text to "Custom" selects entry 301, whose zero
    ''' width leaves the caller's width and height alone because Initialised is still False.
    ''' </summary>
    Private Sub frmNewReportDialogue_Load(sender As Object, e As EventArgs) Handles Me.Load
        PopulatePaperSizes()
        ddlPaperSize.DisplayMember = "Name"
        ddlPaperSize.ValueMember = "Id"
        ddlPaperSize.DataSource = PaperSizes
        ddlPaperSize.Text = "Custom"


        ' Binding the list selects its first entry. The type handler ignores this while
        ' Initialised is False, so the caller's ReportType survives.
        PopulateReportTypes()
        ddlReportType.DisplayMember = "Name"
        ddlReportType.ValueMember = "Id"
        ddlReportType.DataSource = ReportTypes

        ' Shows the entry whose Id equals ReportType. If there is no match, the blank first entry
        ' stays selected.
        For Each ReportTypeInfo As ReportTypeInfo In ddlReportType.Items
            If ReportTypeInfo.Id = ReportType Then
                ddlReportType.Text = ReportTypeInfo.Name
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tries to match the preset width and height to a named paper size. When none matches, the
    ''' earlier "Custom" selection stays.
    ''' </summary>
    Private Sub frmNewReportDialogue_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If (IsNumeric(txtWidth.Text) And IsNumeric(txtHeight.Text) = True) Then
            Dim Index As Integer = 0

            For Each Item As Object In ddlPaperSize.Items
                If TypeOf Item Is PaperSize Then
                    Dim Size As PaperSize = DirectCast(Item, PaperSize)

                    If rbLandscape.Checked = True Then

                        ' In landscape the stored portrait size is compared swapped. For example,
                        ' width 297 and height 210 match A4 (210 by 297).
                        If (CDbl(txtWidth.Text) = Size.Height And CDbl(txtHeight.Text) = Size.Width) Then

                            ddlPaperSize.SelectedIndex = Index
                            Exit For
                        End If
                    Else
                        If CDbl(txtWidth.Text) = Size.Width And CDbl(txtHeight.Text) = Size.Height Then
                            ddlPaperSize.SelectedIndex = Index
                            Exit For
                        End If
                    End If


                    Index += 1
                End If
            Next
        End If

        ' Initialised is set only after the matching above, so the size-change handler runs in its
        ' setup mode during it.
        txtName.Focus()
        Initialised = True
    End Sub

    Private Sub ddlPaperSize_DrawItem(sender As Object, e As DrawItemEventArgs)
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
            Return
        End If

        Dim Size As PaperSize = DirectCast(ddlPaperSize.Items(e.Index), PaperSize)
        Dim ForeColour As Brush = Brushes.Black
        Dim Format As StringFormat = StringFormat.GenericTypographic

        e.DrawBackground()
        e.DrawFocusRectangle()

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ForeColour = Brushes.White
        End If

        Format.LineAlignment = StringAlignment.Center

        If Size.Id = 100 OrElse Size.Id = 200 OrElse Size.Id = 300 Then
            e.Graphics.DrawLine(Pens.Black, 0, e.Bounds.Top + e.Bounds.Height \ 2, e.Bounds.Right, e.Bounds.Top + e.Bounds.Height \ 2)
        Else
            e.Graphics.DrawString(Size.ToString(), ddlPaperSize.Font, ForeColour, 3, e.Bounds.Top + e.Bounds.Height \ 2, Format)
        End If
    End Sub

    Private Sub ddlPaperSize_SelectedValueChanged(sender As Object, e As EventArgs)
        ' If the Width or Height was selected, do not change as it has not changed.
        If txtWidth.Focused OrElse txtHeight.Focused OrElse ddlPaperSize.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim Size As PaperSize = DirectCast(ddlPaperSize.SelectedItem, PaperSize)

        If Size.Id = 100 OrElse Size.Id = 200 OrElse Size.Id = 300 Then
            ddlPaperSize.SelectedIndex = 0
            Exit Sub
        End If

        If Size.Width > 0 Then
            txtWidth.Text = Size.Width
            txtHeight.Text = Size.Height
        Else
            txtWidth.Text = String.Empty
            txtHeight.Text = String.Empty
        End If
    End Sub

    Private Sub txtWidth_TextChanged(sender As Object, e As EventArgs)
        ' If the paper size dropdown was selected, do not change as it did not change.
        If ddlPaperSize.Focused Then
            Exit Sub
        End If

        ddlPaperSize.Text = "Custom"
    End Sub

    Private Sub txtHeight_TextChanged(sender As Object, e As EventArgs)
        ' If the paper size dropdown was selected, do not change as it did not change.
        If ddlPaperSize.Focused Then
            Exit Sub
        End If

        ddlPaperSize.Text = "Custom"
    End Sub

    Private Sub ddlReportType_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlReportType.SelectedValueChanged
        If Initialised = True AndAlso ddlReportType.SelectedItem IsNot Nothing Then
            Dim ReportTypeInfo As ReportTypeInfo = DirectCast(ddlReportType.SelectedItem, ReportTypeInfo)
            ReportType = ReportTypeInfo.Id
        End If
    End Sub

    ''' <summary>
    ''' Owner-draw handler for the paper size list. Separator ids draw a horizontal line across the
    ''' middle of the item, and other items draw their name 3 pixels from the left, centred
    ''' vertically. Selected items use white text.
    ''' </summary>
    Private Sub ddlPaperSize_DrawItem1(sender As Object, e As DrawItemEventArgs) Handles ddlPaperSize.DrawItem
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
            Return
        End If

        Dim Size As PaperSize = DirectCast(ddlPaperSize.Items(e.Index), PaperSize)
        Dim ForeColour As Brush = Brushes.Black
        Dim Format As StringFormat = StringFormat.GenericTypographic

        e.DrawBackground()
        e.DrawFocusRectangle()

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ForeColour = Brushes.White
        End If

        Format.LineAlignment = StringAlignment.Center

        If Size.Id = 100 OrElse Size.Id = 200 OrElse Size.Id = 300 Then
            e.Graphics.DrawLine(Pens.Black, 0, e.Bounds.Top + e.Bounds.Height \ 2, e.Bounds.Right, e.Bounds.Top + e.Bounds.Height \ 2)
        Else
            e.Graphics.DrawString(Size.ToString(), ddlPaperSize.Font, ForeColour, 3, e.Bounds.Top + e.Bounds.Height \ 2, Format)
        End If
    End Sub

    ''' <summary>
    ''' Copies a chosen standard size into the width and height boxes.
    ''' </summary>
    Private Sub ddlPaperSize_SelectedValueChanged1(sender As Object, e As EventArgs) Handles ddlPaperSize.SelectedValueChanged
        ' If the Width or Height was selected, do not change as it has not changed.
        If txtWidth.Focused OrElse txtHeight.Focused OrElse ddlPaperSize.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim Size As PaperSize = DirectCast(ddlPaperSize.SelectedItem, PaperSize)

        ' Separators cannot stay selected. The selection jumps back to the blank entry, and this
        ' handler runs again for it.
        If Size.Id = 100 OrElse Size.Id = 200 OrElse Size.Id = 300 Then
            ddlPaperSize.SelectedIndex = 0
            Exit Sub
        End If

        If Size.Width > 0 Then
            ' Sizes are stored in portrait, so landscape fills the boxes swapped. For example, A4
            ' in landscape gives width 297 and height 210.
            If rbLandscape.Checked = True Then
                txtWidth.Text = Size.Height
                txtHeight.Text = Size.Width
            Else
                txtWidth.Text = Size.Width
                txtHeight.Text = Size.Height
            End If

            ' Choosing any named size also resets all four margins to 10.
            txtLeftMargin.Text = 10
            txtRightMargin.Text = 10
            txtTopMargin.Text = 10
            txtBottomMargin.Text = 10
        Else
            ' The blank entry and Custom clear the size only after setup, so the caller's preset
            ' values survive Load.
            If Initialised = True Then
                txtWidth.Text = String.Empty
                txtHeight.Text = String.Empty
            End If

        End If


    End Sub

    ''' <summary>
    ''' Editing the height by hand marks the size as Custom. The handler skips this while the combo
    ''' has focus, since that edit came from a combo selection, and while orientation is being
    ''' swapped.
    ''' </summary>
    Private Sub txtHeight_TextChanged1(sender As Object, e As EventArgs) Handles txtHeight.TextChanged
        ' If the paper size dropdown was selected, do not change as it did not change.
        If ddlPaperSize.Focused OrElse LandscapeChanging = True Then
            Exit Sub
        End If

        ddlPaperSize.Text = "Custom"
    End Sub
    ''' <summary>
    ''' True only while rbPortrait_CheckedChanged swaps the width and height. This keeps the named
    ''' size selected instead of switching to Custom.
    ''' </summary>
    Dim LandscapeChanging As Boolean = False
    ''' <summary>
    ''' Works like the height handler: a manual width edit switches the combo to Custom.
    ''' </summary>
    Private Sub txtWidth_TextChanged1(sender As Object, e As EventArgs) Handles txtWidth.TextChanged
        ' If the paper size dropdown was selected, do not change as it did not change.
        If ddlPaperSize.Focused OrElse LandscapeChanging = True Then
            Exit Sub
        End If

        ddlPaperSize.Text = "Custom"

    End Sub

    ''' <summary>
    ''' Fires on both checking and unchecking Portrait, so each orientation change swaps the two
    ''' values once. For example, 210 by 297 becomes 297 by 210, and A4 stays selected.
    ''' </summary>
    Private Sub rbPortrait_CheckedChanged(sender As Object, e As EventArgs) Handles rbPortrait.CheckedChanged
        If Me.Initialised = True Then
            LandscapeChanging = True
            ' Both values are saved first, because setting txtWidth would otherwise lose the width
            ' before txtHeight receives it.
            Dim Width As String = txtWidth.Text
            Dim Height As String = txtHeight.Text
            txtWidth.Text = Height
            txtHeight.Text = Width
            LandscapeChanging = False
        End If
    End Sub


End Class
