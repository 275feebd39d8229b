''' <summary>
''' Lets the user choose the number that the next order will get, then reseeds order numbering. The
''' caller must set CreateReason before showing the form, because Load throws while it is still
''' fcrUnknown. fcrExisting shows the current maximum order number plus one as the number in use;
''' fcrFirst proposes 100000 in both boxes. OK accepts the new number only if it is numeric, whole,
''' fits an Int32 and is positive. If it is lower than the displayed number, it must also exceed
''' every existing order number. Only then does OK reseed and return DialogResult.OK.
''' </summary>
Public Class frmChangeOrderQuoteNumber

#Region "Entities"

    ''' <summary>
    ''' fcrUnknown is the default value and acts only as a "not set" marker that Load rejects.
    ''' </summary>
    Public Enum CreateReasons
        fcrUnknown
        fcrFirst
        fcrExisting
    End Enum

    Private _CreateReason As CreateReasons = CreateReasons.fcrUnknown
#End Region

#Region "Properties"
    Public Property CreateReason() As CreateReasons
        Get
            Return Me._CreateReason
        End Get
        Set(ByVal value As CreateReasons)
            Me._CreateReason = value
        End Set
    End Property
#End Region

#Region "Methods"

    Private Sub frmChangeOrderQuoteNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If Me.CreateReason = CreateReasons.fcrUnknown Then
            Throw New System.Exception("CreateReason property must be specified when creating this form.")
        End If

        If Me.CreateReason = CreateReasons.fcrExisting Then
            Me.lblExistingCustomer.Visible = True
            Me.lblFirstCustomer.Visible = False
            ' For example, if the highest existing order is 1234, the box shows 1235.
            Me.txtExistingNextCustomerNumber.Text = IXTETOR.Orders.MaxOrderNo(Nothing) + 1
        ElseIf Me.CreateReason = CreateReasons.fcrFirst Then
            Me.lblExistingCustomer.Visible = False
            Me.lblFirstCustomer.Visible = True
            ' Both boxes hold the same value, so pressing OK without a change passes the "lower
            ' than" test (100000 < 100000 is false) and skips the maximum lookup.
            Me.txtExistingNextCustomerNumber.Text = 100000
            Me.txtNewNextCustomerNumber.Text = 100000
            Me.lblExistingNextCustomerNumber.Text = "Order number that Pelviria intends to use"
            Me.lblNewNextCustomerNumber.Text = "Change the first order number to be"
        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' IsNumeric also accepts decimals such as "12.5", which the next check rejects.
        If IsNumeric(Me.txtNewNextCustomerNumber.Text) = False Then
            MessageBox.Show("The new order number must be a number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' CInt rounds to even while CDbl keeps the fraction. "12.5" gives 12 against 12.5 and
            ' is rejected, while "12.0" gives 12 against 12 and passes. A value outside the Int32
            ' range makes CInt throw the OverflowException caught below.
            If CInt(Me.txtNewNextCustomerNumber.Text) <> CDbl(Me.txtNewNextCustomerNumber.Text) Then
                MessageBox.Show("The new order number must be a whole number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Catch ex As System.OverflowException
            MessageBox.Show("The new order number must be less than " & Int32.MaxValue & ".", "Number Too Big", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        If CInt(Me.txtNewNextCustomerNumber.Text) <= 0 Then
            MessageBox.Show("The new order number must be greater than zero.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim maxOrderNo As Integer

        ' The database is checked only when the number is being lowered, and the maximum is read
        ' again at that point. For example, with a maximum of 1234 and 1235 displayed, entering
        ' 1200 is rejected with 1235 offered as the lowest allowed, while entering 1300 skips the
        ' lookup.
        If CInt(Me.txtNewNextCustomerNumber.Text) < CInt(Me.txtExistingNextCustomerNumber.Text) Then

            maxOrderNo = IXTETOR.Orders.MaxOrderNo(Nothing)
            If CInt(Me.txtNewNextCustomerNumber.Text) <= maxOrderNo Then
                MessageBox.Show("The new order number must be greater than any existing order numbers." & vbCrLf & vbCrLf & "The lowest possible order number you can choose is " & maxOrderNo + 1, "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Exit Sub
            End If

        End If

        IXTETOR.Orders.Reseed(CInt(Me.txtNewNextCustomerNumber.Text), Nothing)

        ' Setting OK before Close lets the caller of ShowDialog tell a reseed apart from a cancel.
        DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Closing a modal form without setting DialogResult returns Cancel to the caller, and no
        ' reseed happens.
        Me.Close()

    End Sub

#End Region

End Class
