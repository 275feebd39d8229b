''' <summary>
''' Dialog that collects a name plus trade and retail margins for a new product subcategory under a
''' parent category, then adds it through IXTETOR.Products.Categories.Subcategories.Add. The caller
''' sets ParentTypeId and ParentTypeName before showing the dialog. On load, the margins default
''' from the parent category. After OK, the caller reads NewSubItemTypeId and NewSubItemTypeName.
''' Each margin box is paired with a markup box, and a key press in either box recomputes the other
''' through the private margin and markup fields.
''' </summary>
Public Class frmAddNewSubItemTypeDialogue
    ''' <summary>
    ''' Set to True only in the Shown handler, and both validation functions test it before anything
    ''' else.
    ''' </summary>
    Private _initalised As Boolean = False
    Public Property ParentTypeId As Integer
    Public Property ParentTypeName As String
    Public Property NewSubItemTypeId As Integer
    Public Property NewSubItemTypeName As String

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Both margin pairs are checked before the name, and each failure leaves the dialog open.
        If ValidateTradeMargins() = False Then Exit Sub
        If ValidateRetailMargins() = False Then Exit Sub

        ' Only a name that is blank after trimming is rejected; the untrimmed text is what gets
        ' saved.
        If txtAddNewSubItemType.Text.Trim = "" Then
            MessageBox.Show("Please enter a product subcategory", "Add New Product Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try

            ' Retail margin is passed before trade margin, and both are passed as the raw box text
            ' rather than the private fields.
            Me._NewSubItemTypeId = IXTETOR.Products.Categories.Subcategories.Add(txtAddNewSubItemType.Text, Me._ParentTypeId, txtRetailMargin.Text, txtTradeMargin.Text, Nothing)
            Me._NewSubItemTypeName = txtAddNewSubItemType.Text

        Catch ex As Exception
            ' On failure the dialog stays open with DialogResult unset, so the user can correct
            ' the input and press OK again.
            MessageBox.Show("Could not add product subcategory: " & ex.Message)
            Exit Sub
        End Try
        ' An OK result is what tells the caller that NewSubItemTypeId and NewSubItemTypeName now
        ' hold the added subcategory.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub frmAddNewSubItemTypeDialogue_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lblCategoryName.Text = "This subcategory will be added under the category of '" &
            Me.ParentTypeName & "'."

            ' Setting Text in code raises no KeyUp, so the markup boxes are filled by the explicit
            ' push calls below.
            txtTradeMargin.Text = IXTETOR.Products.Categories.DefaultTradeMargin(Me.ParentTypeId, Nothing)
            txtRetailMargin.Text = IXTETOR.Products.Categories.DefaultRetailMargin(Me.ParentTypeId, Nothing)

            Me.PushUpdateFromTradeMargin()
            Me.PushUpdateFromRetailMargin()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmAddNewSubItemTypeDialogue_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtAddNewSubItemType.Focus()
        ' From here on, OK runs the margin validation.
        _initalised = True
    End Sub

    Private Sub txtTradeMargin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMargin.KeyUp
        PushUpdateFromTradeMargin()
    End Sub

    Private _TradeMargin As Double = 0
    Private Sub PushUpdateFromTradeMargin()
        ' A lone minus sign counts as 0, so a negative value can be typed one key at a time.
        ' Values of 100 or more also count as 0, because a margin of 100 would make the markup
        ' formula divide by zero.
        If txtTradeMargin.Text = String.Empty OrElse txtTradeMargin.Text = "-" Then
            _TradeMargin = 0
        ElseIf isnumeric(txtTradeMargin.Text) = False Then
            _TradeMargin = 0
        ElseIf txtTradeMargin.Text >= 100 Then
            _TradeMargin = 0
        Else
            _TradeMargin = txtTradeMargin.Text
        End If

        CalcTradeMarkupFromMargin()

    End Sub

    Private Sub txtTradeMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMarkup.KeyUp
        PushUpdateFromTradeMarkup()
    End Sub

    Private _TradeMarkup As SqlTypes.SqlDouble = 0
    Private Sub PushUpdateFromTradeMarkup()
        ' Same handling as the margin box, except there is no upper limit, because any markup maps
        ' to a margin below 100.
        If txtTradeMarkup.Text = String.Empty OrElse txtTradeMarkup.Text = "-" Then
            _TradeMarkup = 0
        ElseIf isnumeric(txtTradeMarkup.Text) = False Then
            _TradeMarkup = 0
        Else
            _TradeMarkup = CDbl(txtTradeMarkup.Text)
        End If

        CalcTradeMarginFromMarkup()

    End Sub

    Private Sub CalcTradeMarginFromMarkup()
        Try
            ' Margin is profit as a share of the selling price, so a markup of 25 gives (1 -
            ' 1/1.25) * 100 = 20.
            _TradeMargin = (1 - 1 / ((_TradeMarkup / 100) + 1)) * 100
            ' Writing the other box in code does not fire its KeyUp, so the two boxes never keep
            ' recalculating each other.
            txtTradeMargin.Text = _TradeMargin
        Catch
            ' Any exception from the arithmetic or the assignment leaves the margin box showing 0.
            txtTradeMargin.Text = 0
        End Try

    End Sub

    Private Sub CalcTradeMarkupFromMargin()
        Try
            ' This is the inverse of the margin formula: a margin of 20 gives 20 / 80 * 100 = 25.
            txtTradeMarkup.Text = CDec((_TradeMargin / (100 - _TradeMargin)) * 100)
        Catch
            txtTradeMarkup.Text = "0"
        End Try
    End Sub


    Private Function ValidateTradeMargins() As Boolean
        If _initalised = False Then Exit Function

        Dim tmk As SqlTypes.SqlDouble

        Try
            ' CDbl is the markup check here: too large a value raises OverflowException and
            ' non-numeric text raises InvalidCastException, and each gets its own message.
            tmk = CDbl(txtTradeMarkup.Text)
        Catch exOverflow As OverflowException
            MessageBox.Show("Trade markup must be less than " & SqlTypes.SqlDouble.MaxValue.ToString & ".", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exInvalidCast As InvalidCastException
            MessageBox.Show("Trade markup must be a valid number.", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            ' Comparing the text with 100 converts it to a number, so non-numeric margin text
            ' surfaces as the InvalidCastException below.
            If txtTradeMargin.Text >= 100 Then
                MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch exOverflow As OverflowException
            MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exInvalidCast As InvalidCastException
            MessageBox.Show("Trade margin must be a valid number.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Private Sub txtRetailMargin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailMargin.KeyUp
        PushUpdateFromRetailMargin()
    End Sub

    Private _RetailMargin As Double = 0
    Private Sub PushUpdateFromRetailMargin()
        ' Same rules as the trade margin: blank text, a lone minus, non-numeric text, or 100 and
        ' above all count as 0.
        If txtRetailMargin.Text = String.Empty OrElse txtRetailMargin.Text = "-" Then
            _RetailMargin = 0
        ElseIf isnumeric(txtRetailMargin.Text) = False Then
            _RetailMargin = 0
        ElseIf txtRetailMargin.Text >= 100 Then
            _RetailMargin = 0
        Else
            _RetailMargin = txtRetailMargin.Text
        End If

        CalcRetailMarkupFromMargin()

    End Sub

    Private Sub txtRetailMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailMarkup.KeyUp
        PushUpdateFromRetailMarkup()
    End Sub

    Private _RetailMarkup As SqlTypes.SqlDouble = 0
    Private Sub PushUpdateFromRetailMarkup()
        If txtRetailMarkup.Text = String.Empty OrElse txtRetailMarkup.Text = "-" Then
            _RetailMarkup = 0
        ElseIf isnumeric(txtRetailMarkup.Text) = False Then
            _RetailMarkup = 0
        Else
            _RetailMarkup = CDbl(txtRetailMarkup.Text)
        End If

        CalcRetailMarginFromMarkup()

    End Sub

    Private Sub CalcRetailMarginFromMarkup()
        Try
            ' Same formula as for trade: a markup of 100 gives (1 - 1/2) * 100 = 50.
            _RetailMargin = (1 - 1 / ((_RetailMarkup / 100) + 1)) * 100
            txtRetailMargin.Text = _RetailMargin
        Catch
            txtRetailMargin.Text = 0
        End Try

    End Sub

    Private Sub CalcRetailMarkupFromMargin()
        Try
            ' A margin of 50 gives 50 / 50 * 100 = 100. The push step resets a typed margin of 100
            ' to 0 before it reaches this division.
            txtRetailMarkup.Text = CDec((_RetailMargin / (100 - _RetailMargin)) * 100)
        Catch
            txtRetailMarkup.Text = "0"
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ValidateTradeMargins for the retail pair, in the same order: markup conversion
    ''' first, then the margin limit of 100.
    ''' </summary>
    Private Function ValidateRetailMargins() As Boolean
        If _initalised = False Then Exit Function

        Dim tmk As SqlTypes.SqlDouble

        Try
            tmk = CDbl(txtRetailMarkup.Text)
        Catch exOverflow As OverflowException
            MessageBox.Show("Retail markup must be less than " & SqlTypes.SqlDouble.MaxValue.ToString & ".", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exInvalidCast As InvalidCastException
            MessageBox.Show("Retail markup must be a valid number.", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If txtRetailMargin.Text >= 100 Then
                MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch exOverflow As OverflowException
            MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exInvalidCast As InvalidCastException
            MessageBox.Show("Retail margin must be a valid number.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

End Class
