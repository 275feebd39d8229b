''' <summary>
''' Dialog for changing the number the purchase store will hand out next. The caller must set
''' CreateReason before the form loads. Load then fills the existing-number box from the highest
''' stored purchase number plus one, or with a fixed start value for fcrFirst. OK accepts only a
''' positive whole Integer that is above the highest existing purchase number, reseeds the store
''' with it and returns DialogResult.OK. Cancel closes without reseeding.
''' </summary>
Public Class frmChangePurchaseNumber
    Public Enum CreateReasons
        fcrUnknown
        fcrFirst
        fcrExisting
    End Enum

    ''' <summary>
    ''' Defaults to fcrUnknown so Load can detect a caller that never set the reason.
    ''' </summary>
    Private _CreateReason As CreateReasons = CreateReasons.fcrUnknown
    Public Property CreateReason() As CreateReasons
        Get
            Return _CreateReason
        End Get
        Set(ByVal Value As CreateReasons)
            _CreateReason = Value
        End Set
    End Property


    Private Sub frmChangePurchaseNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CreateReason = CreateReasons.fcrUnknown Then
            Throw New Exception("CreateReason property must be specified when creating this form.")
        End If

        If CreateReason = CreateReasons.fcrExisting Then
            Me.lblExistingCustomer.Visible = True
            Me.lblFirstCustomer.Visible = False
            ' For example, if the highest stored purchase number is 1200, the box shows 1201.
            Me.txtExistingNextCustomerNumber.Text = IXTETOR.Purchases.MaxPurchaseNo(Nothing) + 1

        ElseIf CreateReason = CreateReasons.fcrFirst Then
            Me.lblExistingCustomer.Visible = False
            Me.lblFirstCustomer.Visible = True
            ' Both boxes start equal, so pressing OK unchanged passes the reduction check below.
            Const newValue As Integer = 500000
            Me.txtExistingNextCustomerNumber.Text = newValue
            Me.txtNewNextCustomerNumber.Text = newValue
            Me.lblExistingNextCustomerNumber.Text = "Purchase number that Pelviria intends to use"
            Me.lblNewNextCustomerNumber.Text = "Change the first purchase number to be"

        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' IsNumeric also accepts decimals and out-of-range values, so the next checks narrow the
        ' input further.
        If Not IsNumeric(Me.txtNewNextCustomerNumber.Text) Then
            MessageBox.Show("The new purchase number must be a number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If

        Try
            ' CInt rounds while CDbl does not, so "12.5" compares 12 with 12.5 and is rejected.
            ' Values beyond the Integer range make CInt throw, which is caught below.
            If CInt(Me.txtNewNextCustomerNumber.Text) <> CDbl(Me.txtNewNextCustomerNumber.Text) Then
                MessageBox.Show("The new purchase number must be a whole number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
        Catch ex As System.OverflowException
            MessageBox.Show("The new purchase number must be less than " & Integer.MaxValue & ".", "Number Too Big", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End Try

        If CInt(Me.txtNewNextCustomerNumber.Text) <= 0 Then
            MessageBox.Show("The new purchase number must be greater than zero.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        ' The store is only queried again when the number is lowered below the existing value.
        ' Raising it needs no further check.
        If CInt(Me.txtNewNextCustomerNumber.Text) < CInt(Me.txtExistingNextCustomerNumber.Text) Then
            ' Reducing the next customer number. Check that it isn't less than any existing customer numbers.
            Dim maxCustomerNo As Integer = IXTETOR.Purchases.MaxPurchaseNo(Nothing)

            ' With a highest number of 1200, 1200 is rejected and 1201 is accepted.
            If CInt(Me.txtNewNextCustomerNumber.Text) <= maxCustomerNo Then
                MessageBox.Show("The new purchase number must be greater than any existing purchase numbers." & vbCrLf & vbCrLf & "The lowest possible purchase number you can choose is " & maxCustomerNo + 1, "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
        End If

        IXTETOR.Purchases.Reseed(CInt(Me.txtNewNextCustomerNumber.Text), Nothing)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
