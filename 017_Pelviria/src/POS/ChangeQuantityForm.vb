' A modal dialog edits a quantity: the caller sets Qty before showing it, Load keeps the spinner
' on that quantity's side of zero, and after OK the caller reads QtyDelta as the new spinner value
' minus the original.
Imports System.Windows.Forms

Namespace POS
Public Class ChangeQuantityForm
    Private _Qty As Integer
    Private _qtyDelta As Integer
    Public Property Qty() As Integer
        Get
            Return Me._Qty
        End Get
        Set(value As Integer)
            Me._Qty = value
        End Set
    End Property

    Public Property QtyDelta() As Integer
        Get
            ' Recomputed on every read, so a value set earlier is overwritten; e.g. Qty 3 and
            ' spinner 5 give 2.
            Me._qtyDelta = Me.nudQty.Value - Me.Qty
            Return Me._qtyDelta
        End Get
        Set(value As Integer)
            Me._qtyDelta = value
        End Set
    End Property

    Private Sub ChangeQuantityForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The sign cannot flip: Qty -4 allows -1000000 to 0, while Qty 0 or more allows 0 to
        ' 1000000.
        If (Me.Qty < 0) Then
            Me.nudQty.Minimum = -1000000
            Me.nudQty.Maximum = 0
        Else
            Me.nudQty.Minimum = 0
            Me.nudQty.Maximum = 1000000
        End If
        ' Qty must fall inside the range just set, or NumericUpDown throws.
        Me.nudQty.Value = Me.Qty
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ChangeQuantityForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.nudQty.Focus()
        ' Selects the shown digits so typing replaces the current value.
        Me.nudQty.Select(0, nudQty.Value.ToString().Length)
    End Sub
End Class
End Namespace
