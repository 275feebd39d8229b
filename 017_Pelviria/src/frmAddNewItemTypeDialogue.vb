' Dialog that collects a new product category name with trade and retail margin and markup
' percentages, then adds the category through IXTETOR.Products.Categories.Add. Each margin box is
' paired with a markup box. Every key release in one box recomputes the other through the private
' fields. Pressing OK validates both pairs, checks the name, saves, and then exposes the new id
' and name before closing with DialogResult OK. Both validators fail until the form has been
' shown, because only the Shown handler sets _initalised.
Imports AquilaControls

Public Class frmAddNewItemTypeDialogue
    ''' <summary>
    ''' Stays False until Shown runs, so OK can never succeed before the form is displayed.
    ''' </summary>
    Private _initalised As Boolean = False

    ''' <summary>
    ''' Filled only after a successful add, so callers should read these two properties only when
    ''' DialogResult is OK.
    ''' </summary>
    Public Property NewItemTypeId As Integer
    Public Property NewItemTypeName As String
    Private _TradeMargin As Double = 0
    Private _TradeMarkup As SqlTypes.SqlDouble = 0
    Private _RetailMargin As Double = 0
    Private _RetailMarkup As SqlTypes.SqlDouble = 0

    ''' <summary>
    ''' Both validators run first and show their own messages. A blank name is checked only after
    ''' the numbers pass.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If ValidateTradeMargins() AndAlso ValidateRetailMargins() Then
            If txtAddNewItemType.Text.Trim = "" Then
                MessageBox.Show("Please enter a product category", "Add New Product Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Try
                    ' Retail margin is passed before trade margin. Only the margin boxes are
                    ' saved, re-parsed from their text; the markups are never stored.
                    Dim id As Integer = IXTETOR.Products.Categories.Add(txtAddNewItemType.Text, CDbl(txtRetailMargin.Text), CDbl(txtTradeMargin.Text), Nothing)
                    NewItemTypeId = id
                    NewItemTypeName = txtAddNewItemType.Text
                Catch ex As Exception
                    MessageBox.Show("The product category could not be added." & System.Environment.NewLine & ex.Message, "Add New Product Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaves the dialog open after a failed add so the user can correct the input
                    ' and retry.
                    Exit Sub
                End Try
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmAddNewItemTypeDialogue_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtAddNewItemType.Focus()
        _initalised = True
    End Sub



    Private Sub txtTradeMargin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMargin.KeyUp
        PushUpdateFromTradeMargin()
    End Sub

    ''' <summary>
    ''' Empty text, a lone "-" (a negative number still being typed), non-numeric text, or a value
    ''' of 100 or more all count as 0, which keeps the markup division finite. The text box itself
    ''' keeps what was typed.
    ''' </summary>
    Private Sub PushUpdateFromTradeMargin()
        If txtTradeMargin.Text = String.Empty OrElse txtTradeMargin.Text = "-" Then
            _TradeMargin = 0
        ElseIf Not IsNumeric(txtTradeMargin.Text) Then
            _TradeMargin = 0
        ElseIf CDbl(txtTradeMargin.Text) >= 100 Then
            _TradeMargin = 0
        Else
            _TradeMargin = CDbl(txtTradeMargin.Text)
        End If
        CalcTradeMarkupFromMargin()
    End Sub

    Private Sub txtTradeMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMarkup.KeyUp
        PushUpdateFromTradeMarkup()
    End Sub

    ''' <summary>
    ''' Unlike margin, markup has no upper limit, because any non-negative markup maps to a margin
    ''' below 100.
    ''' </summary>
    Private Sub PushUpdateFromTradeMarkup()
        If txtTradeMarkup.Text = String.Empty OrElse txtTradeMarkup.Text = "-" Then
            _TradeMarkup = 0
        ElseIf Not IsNumeric(txtTradeMarkup.Text) Then
            _TradeMarkup = 0
        Else
            _TradeMarkup = CDbl(txtTradeMarkup.Text)
        End If
        CalcTradeMarginFromMarkup()
    End Sub

    Private Sub CalcTradeMarginFromMarkup()
        Try
            ' Example: a markup of 25 gives (1 - 1/1.25) * 100 = 20. Setting Text from code does
            ' not raise KeyUp, so the two boxes do not update each other in a loop.
            _TradeMargin = (1 - 1 / (_TradeMarkup / 100 + 1)) * 100
            txtTradeMargin.Text = _TradeMargin
        Catch ex As Exception
            txtTradeMargin.Text = 0
        End Try
    End Sub


    Private Sub CalcTradeMarkupFromMargin()
        Try
            ' Example: a margin of 20 gives 20 / 80 * 100 = 25. A negative margin gives a negative
            ' markup, for example -50 gives -33.33.
            txtTradeMarkup.Text = CDec((_TradeMargin / (100 - _TradeMargin)) * 100)
        Catch ex As Exception
            txtTradeMarkup.Text = "0"
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that the markup text converts to a double and that the margin is below 100. CDbl
    ''' of a blank box throws InvalidCastException, so an empty field reports "must be a valid
    ''' number".
    ''' </summary>
    Private Function ValidateTradeMargins() As Boolean
        If Not _initalised Then
            Return False
        End If

        Try
            ' The value is discarded, because the conversion itself is the test.
            Dim maxTradeMarkup As SqlTypes.SqlDouble = CDbl(txtTradeMarkup.Text)
        Catch ex As OverflowException
            MessageBox.Show("Trade markup must be less than " & SqlTypes.SqlDouble.MaxValue.ToString & ".", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Trade markup must be a valid number.", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If CType(CDbl(txtTradeMargin.Text), SqlTypes.SqlDouble) >= CType(100.0, SqlTypes.SqlDouble) Then
                MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As OverflowException
            MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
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

    ''' <summary>
    ''' Mirrors the trade-margin logic for the retail pair, with the same zero substitutions for
    ''' partial or invalid input.
    ''' </summary>
    Private Sub PushUpdateFromRetailMargin()
        If txtRetailMargin.Text = String.Empty OrElse txtRetailMargin.Text = "-" Then
            _RetailMargin = 0
        ElseIf Not IsNumeric(txtRetailMargin.Text) Then
            _RetailMargin = 0
        ElseIf CDbl(txtRetailMargin.Text) >= 100 Then
            _RetailMargin = 0
        Else
            _RetailMargin = CDbl(txtRetailMargin.Text)
        End If
        CalcRetailMarkupFromMargin()
    End Sub

    Private Sub txtRetailMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailMarkup.KeyUp
        PushUpdateFromRetailMarkup()
    End Sub

    ''' <summary>
    ''' Any numeric markup is accepted, and partial or invalid text counts as 0.
    ''' </summary>
    Private Sub PushUpdateFromRetailMarkup()
        If txtRetailMarkup.Text = String.Empty OrElse txtRetailMarkup.Text = "-" Then
            _RetailMarkup = 0
        ElseIf Not IsNumeric(txtRetailMarkup.Text) Then
            _RetailMarkup = 0
        Else
            _RetailMarkup = CDbl(txtRetailMarkup.Text)
        End If
        CalcRetailMarginFromMarkup()
    End Sub

    Private Sub CalcRetailMarginFromMarkup()
        Try
            ' Same formula as trade: a retail markup of 50 gives (1 - 1/1.5) * 100 = 33.33.
            _RetailMargin = (1 - 1 / (_RetailMarkup / 100 + 1)) * 100
            txtRetailMargin.Text = _RetailMargin
        Catch ex As Exception
            txtRetailMargin.Text = 0
        End Try
    End Sub


    Private Sub CalcRetailMarkupFromMargin()
        Try
            ' Example: a retail margin of 40 gives 40 / 60 * 100 = 66.67.
            txtRetailMarkup.Text = CDec((_RetailMargin / (100 - _RetailMargin)) * 100)
        Catch ex As Exception
            txtRetailMarkup.Text = "0"
        End Try
    End Sub

    ''' <summary>
    ''' Same checks and messages as ValidateTradeMargins, applied to the retail boxes, and it also
    ''' fails before Shown.
    ''' </summary>
    Private Function ValidateRetailMargins() As Boolean
        If Not _initalised Then
            Return False
        End If

        Try
            Dim maxRetailMarkup As SqlTypes.SqlDouble = CDbl(txtRetailMarkup.Text)
        Catch ex As OverflowException
            MessageBox.Show("Retail markup must be less than " & SqlTypes.SqlDouble.MaxValue.ToString & ".", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Retail markup must be a valid number.", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            ' The comparison is made on SqlDouble values, so exactly 100 is rejected along with
            ' anything larger.
            If CType(CDbl(txtRetailMargin.Text), SqlTypes.SqlDouble) >= CType(100.0, SqlTypes.SqlDouble) Then
                MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As OverflowException
            MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Retail margin must be a valid number.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
End Class
