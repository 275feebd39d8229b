' Lets the user change the next customer number to be issued, in a mode set through CreateReason
' before the form loads. On load it shows the label for that mode and fills the current-number
' box, either from the stored next number plus one or with 1 when no customers exist yet. OK
' checks the entry in order (numeric, whole, within Int32, above zero, and above the highest
' existing customer number when lowered) before storing it, and both buttons close the form.
Option Explicit On

Public Class frmChangeCustomerNumber

    Public Enum CreateReasons
        fcrUnknown
        fcrFirst
        fcrExisting
    End Enum

    Public Property CreateReason As CreateReasons = CreateReasons.fcrUnknown

    Private Sub frmChangeCustomerNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' An enum compared with Nothing is compared with its zero value, fcrUnknown, so this
        ' throws whenever the caller left the default in place.
        If CreateReason = Nothing Then Throw New Exception("CreateReason property must be specified when creating this form.")

        If CreateReason = CreateReasons.fcrExisting Then
            lblExistingCustomer.Visible = True
            lblFirstCustomer.Visible = False
            ' The value shown is the stored one plus one, mirroring the minus one applied on OK; a
            ' stored 41 displays as 42.
            txtExistingNextCustomerNumber.Text = CStr(IXTETOR.Config.Customers.GetNextCustomerNumber(Nothing) + 1)
            Return
        End If

        If CreateReason = CreateReasons.fcrFirst Then
            lblExistingCustomer.Visible = False
            lblFirstCustomer.Visible = True
            txtExistingNextCustomerNumber.Text = CStr(1)
            txtNewNextCustomerNumber.Text = CStr(1)
            lblExistingNextCustomerNumber.Text = "Customer number that Pelviria intends to use"
            lblNewNextCustomerNumber.Text = "Change the first customer number to be"
        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If Not IsNumeric(txtNewNextCustomerNumber.Text) Then
            MessageBox.Show("The new customer number must be a number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Try
            ' CInt rounds while CDbl keeps the fraction, so an entry such as 3.5 gives 4 against
            ' 3.5 and is rejected; entries beyond Int32 make CInt overflow, which is caught below.
            If CInt(txtNewNextCustomerNumber.Text) <> CDbl(txtNewNextCustomerNumber.Text) Then
                MessageBox.Show("The new customer number must be a whole number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Catch ex As OverflowException
            MessageBox.Show("The new customer number must be less than " & Int32.MaxValue & ".", "Number Too Big", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        If CInt(txtNewNextCustomerNumber.Text) <= 0 Then
            MessageBox.Show("The new customer number must be greater than zero.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        'Might be simple to set it to a lower number, but if a customer already exists with a number
        'less than (or equal to) the new one then we need to block it.

        Dim _ExistingCustomerNumber As Integer

        ' Only a lowered value is checked against the highest existing number: with 42 shown and a
        ' highest customer of 41, entering 40 is refused and 42 is suggested.
        If CInt(txtNewNextCustomerNumber.Text) < CInt(txtExistingNextCustomerNumber.Text) Then
            _ExistingCustomerNumber = IXTETOR.Customers.MaxNo(Nothing)
            If CInt(txtNewNextCustomerNumber.Text) <= _ExistingCustomerNumber Then
                MessageBox.Show("The new customer number must be greater than any existing customer numbers." & vbCrLf & vbCrLf & "The lowest possible customer number you can choose is " & CStr(_ExistingCustomerNumber + 1), "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If


        Dim x As Decimal = 0
        x = CInt(txtNewNextCustomerNumber.Text)

        'Take one from the value in the text as IXTETOR function will add one back on.
        IXTETOR.Config.Customers.SetNextCustomerNumber(CInt(x - 1), Nothing)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
