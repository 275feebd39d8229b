' A dialog that lets the user set the number the next SKU will start from. The caller must set
' CreateReason before the form loads. Load uses it to choose the labels and the suggested value,
' reading the current highest SKU when one exists. On OK, the typed text must be a positive whole
' number within Integer range. If it is below the suggested value, it must also exceed every
' existing SKU. Only then is it passed to Products.Reseed and the dialog closes with OK.
Imports System.Windows.Forms

Public Class frmChangeSKUNumber
    Enum CreateReasons
        fcrUnknown
        fcrFirst
        fcrExisting
    End Enum

    ''' <summary>
    ''' Defaults to fcrUnknown so that Load can tell when the caller never chose a reason.
    ''' </summary>
    Private _CreateReason As CreateReasons = CreateReasons.fcrUnknown
    Public Property CreateReason() As CreateReasons
        Get
            Return _CreateReason
        End Get
        Set(ByVal value As CreateReasons)
            _CreateReason = value
        End Set
    End Property

    Private Sub frmChangeSKUNumber_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If CreateReason = CreateReasons.fcrUnknown Then
            ' Thrown during Load, so the form cannot be shown without a reason set.
            Throw New Exception("CreateReason property must be specified when creating this form.")
        End If

        If CreateReason = CreateReasons.fcrExisting Then
            lblExistingCustomer.Visible = True
            lblFirstCustomer.Visible = False

            ' Without any SKUs this falls back to 99999, so 100000 is shown; otherwise the
            ' maximum plus one is shown, e.g. 100042 gives 100043.
            Dim HighestSku As Integer = If(IXTETOR.Products.MaxSKU(Nothing), 99999)
            txtExistingNextCustomerNumber.Text = HighestSku + 1
        ElseIf CreateReason = CreateReasons.fcrFirst Then
            lblExistingCustomer.Visible = False
            lblFirstCustomer.Visible = True

            txtExistingNextCustomerNumber.Text = 100000
            txtNewNextCustomerNumber.Text = 100000

            lblExistingNextCustomerNumber.Text = "SKU number that Pelviria intends to use"
            lblNewNextCustomerNumber.Text = "Change the first SKU number to be"
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        If Not IsNumeric(txtNewNextCustomerNumber.Text) Then
            MessageBox.Show("The new SKU number must be a number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Try
                ' Comparing the Integer and Double conversions catches fractions: 12.5 gives 12
                ' versus 12.5. CInt raises OverflowException for values outside Integer range,
                ' which is handled below.
                If Not CInt(txtNewNextCustomerNumber.Text) = CDbl(txtNewNextCustomerNumber.Text) Then
                    MessageBox.Show("The new SKU number must be a whole number.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Catch ex As OverflowException
                MessageBox.Show("The new SKU number must be less than " & Integer.MaxValue & ".", "Number Too Big", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            If CInt(txtNewNextCustomerNumber.Text) <= 0 Then
                MessageBox.Show("The new SKU number must be greater than zero.", "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Only values below the suggested number need the SKU check, and here a missing
                ' maximum counts as 0. For example, with a highest SKU of 100042, entering 100040
                ' is rejected and 100043 is named as the lowest allowed.
                If CInt(txtNewNextCustomerNumber.Text) < CInt(txtExistingNextCustomerNumber.Text) Then
                    Dim HighestSku As Integer = If(IXTETOR.Products.MaxSKU(Nothing), 0)

                    If CInt(txtNewNextCustomerNumber.Text) <= HighestSku Then
                        MessageBox.Show("The new SKU number must be greater than any existing SKU numbers." & vbNewLine & vbNewLine & "The lowest possible SKU you can choose is " & (HighestSku + 1), "Invalid Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If

                ' Reached only after every check above has passed.
                IXTETOR.Products.Reseed(CInt(txtNewNextCustomerNumber.Text), Nothing)

                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Closing a modal dialog without setting DialogResult leaves it as Cancel for the caller.
        Me.Close()
    End Sub
End Class
