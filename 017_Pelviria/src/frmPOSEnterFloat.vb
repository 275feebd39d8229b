' Records a till float by transferring the entered amount from a chosen payment account into the
' till's destination account, both looked up by this computer's name. On load the form fills the
' source dropdown with the account list, preselects the till's float account or a configured
' default, and adds the current float to the title. Each key release in the amount box reparses it
' into a running total, and Enter or OK then makes the transfer. F2 or the Advanced button shows
' or hides the source selection.
Imports IXTETOR
Imports IXTETOR.db

Public Class frmPOSEnterFloat

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        SaveFloat()
    End Sub


    Private Sub txtFloat_Click(sender As Object, e As EventArgs) Handles txtFloat.Click
        ' Puts the caret at the end so typing adds to the amount rather than inserting where
        ' clicked.
        Me.txtFloat.SelectionStart = txtFloat.Text.Length
    End Sub

    Public Property FloatAcctId As Integer

    ''' <summary>
    ''' Holds the mode the next toggle switches to, not the mode shown: starting False, the toggle
    ''' in Load shows basic mode and sets it True.
    ''' </summary>
    Dim _AdvancedMode As Boolean = False

    Private _TotalFloat As Decimal = 0
    Private Sub txtFloat_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFloat.KeyUp

        Me.imgCashWarning.Visible = False
        ' A lone minus counts as zero without a warning, so a negative amount can be typed.
        If txtFloat.Text = String.Empty OrElse txtFloat.Text = "-" Then
            _TotalFloat = 0
        ElseIf Not (IsNumeric(txtFloat.Text)) Then
            Me.imgCashWarning.Visible = True
            _TotalFloat = 0
        Else
            _TotalFloat = CDec(txtFloat.Text)
        End If



        If (e.KeyCode = Keys.Enter) Then
            SaveFloat()
        End If
    End Sub


    Private Sub SaveFloat()
        Try


            ' A zero total, which includes unreadable input, closes the form without a transfer.
            If (_TotalFloat = 0) Then
                Me.Close()
                Exit Sub
            End If

            ' Any exception from these lookups or the transfer is shown below and leaves the form
            ' open for another try.
            Dim tillDestinationId = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name).Value
            Dim tillName = IXTETOR.Config.EPOS.TillName(My.Computer.Name)
            ' The source comes from the dropdown even in basic mode, where it keeps the
            ' preselected float account.
            IXTETOR.Payments.Transfers.Transfer(_TotalFloat, ddlFloatSource.SelectedValue, tillDestinationId, "Float Transfer for " & tillName, "", Now, 1, gCurrentUser.PelviriaUserId)

            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Could not save float." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAdvanced_Click(sender As Object, e As EventArgs) Handles btnAdvanced.Click

        If (_AdvancedMode) Then
            btnAdvanced.Image = My.Resources.baby
            btnAdvanced.Text = "Basic (F2)"
            Me.gbAdvanced.Visible = True
            ' Heights follow screen scaling, e.g. 468 at 1.25 gives 585.
            Me.Height = 468 * gScreenScaling
            Me.ToolTip1.SetToolTip(btnAdvanced, "Click to switch back to basic mode.")
        Else

            btnAdvanced.Image = My.Resources.genius
            btnAdvanced.Text = "Advanced (F2)"
            Me.gbAdvanced.Visible = False
            Me.Height = 349 * gScreenScaling
            Me.ToolTip1.SetToolTip(btnAdvanced, "Click to switch to advanced mode and select where to draw float from.")
        End If

        _AdvancedMode = Not _AdvancedMode

    End Sub

    Private Sub frmPOSEnterFloat_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If (e.KeyCode = Keys.F2) Then
            btnAdvanced_Click(Me, Nothing)
            e.Handled = True
        End If
    End Sub

    Dim Accounts As List(Of PaymentAccount) = Nothing
    Private Sub frmPOSEnterFloat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btnAdvanced_Click(Me, Nothing)


        'get all accounts including those which do not have access:
        Accounts = IXTETOR.Payments.Accounts.List(True)

        ddlFloatSource.DataSource = Accounts
        ddlFloatSource.DisplayMember = PropName(Function() Accounts(0).Description)
        ddlFloatSource.ValueMember = PropName(Function() Accounts(0).PaymentAccountId)


        Dim tillFloatAcctId = IXTETOR.Payments.Accounts.TillFloatAccountId(My.Computer.Name)
        ' Falls back to the configured default when the till has no float account.
        Me.FloatAcctId = If(tillFloatAcctId, IXTETOR.Config.EPOS.DefaultSourceAccountFloat)
        ddlFloatSource.SelectedValue = FloatAcctId



        Dim floatAcct As String = ""
        ' If no account matches, the description stays empty; if several match, the last one wins.
        For Each acct In Accounts
            If (acct.PaymentAccountId = FloatAcctId) Then
                floatAcct = acct.Description
            End If
        Next

        Me.lblFloatText.Text = "This till has been setup so that the float must be taken (drawn) from the " + floatAcct + "." +
            vbCrLf + vbCrLf + "To temporarily draw the float from a different location click the Advanced button below."

        ' Failure to read the current float is ignored so the form still opens; the title changes
        ' only when the float is positive.
        Try
            Dim currFloat = IXTETOR.Payments.Accounts.Float(My.Computer.Name)
            If (currFloat > 0.0) Then
                Me.Text = Me.Text + " - Current Float is " + Format(currFloat, "0.00")
            End If
        Catch ex As Exception

        End Try


    End Sub
End Class
