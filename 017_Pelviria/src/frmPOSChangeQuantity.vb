''' <summary>
''' This dialog edits a quantity: the caller sets Qty, the spinner is kept to the same sign, and
''' QtyDelta reports the new value minus the original. For example, Qty 5 changed to 8 gives
''' QtyDelta 3.
''' </summary>
Public Class frmPOSChangeQuantity

    Private _Qty                As Integer
    Private _QtyDelta           As Integer

#Region "Properties"
    Public Property Qty As Integer
        Get
            Return _Qty
        End Get
        Set(ByVal value As Integer)
            _Qty = value
        End Set
    End Property

    Public Property QtyDelta As Integer
        Get
            ' Return the difference
            _QtyDelta = nudQty.Value - Qty
            Return _QtyDelta
        End Get
        Set(ByVal value As Integer)
            _QtyDelta = value
        End Set
    End Property
#End Region

    Private Sub frmPOSChangeQuantity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A negative starting quantity limits the range to -1000000..0, so editing can never flip
        ' the sign.
        If _Qty < 0 Then
            nudQty.Minimum = -1000000
            nudQty.Maximum = 0
        Else
            nudQty.Minimum = 0
            nudQty.Maximum = 1000000
        End If
        nudQty.Value = _Qty
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel    '   No need to do anything else
        Close()
    End Sub

    Private Sub frmPOSChangeQuantity_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        nudQty.Focus()
        ' The whole number is selected so that typing replaces it.
        nudQty.Select(0, nudQty.Value.ToString.Length)
    End Sub
End Class
