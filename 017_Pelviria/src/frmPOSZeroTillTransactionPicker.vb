''' <summary>
''' Lets the user pick one payment row in lvPayments and hands back its order number through
''' OrderNo. On load, rows whose first column reads "-1" are relabelled "Float", and OK maps that
''' label back to -1. On show, the first row is preselected, so OK works without a click.
''' </summary>
Public Class frmPOSZeroTillTransactionPicker
    Inherits System.Windows.Forms.Form

    Private _OrderNo As Integer
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property


    Private Sub frmPOSZeroTillTransactionPicker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lvItem As ListViewItem
        For Each lvItem In Me.lvPayments.Items
            ' SubItems(0) is the item's own Text, which btnOk_Click reads.
            If lvItem.SubItems(0).Text = "-1" Then lvItem.SubItems(0).Text = "Float"
        Next lvItem
        Return
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If lvPayments.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a payment from the list.", "No Payment Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The dialog stays open and OrderNo keeps its previous value.
            Exit Sub
        End If

        If lvPayments.SelectedItems(0).Text.ToUpper = "FLOAT" Then
            Me.OrderNo = -1
        Else
            ' Other labels convert to Integer; for example, "1052" gives 1052.
            Me.OrderNo = lvPayments.SelectedItems(0).Text
        End If
        ' Setting DialogResult closes a dialog opened with ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub frmPOSZeroTillTransactionPicker_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.lvPayments.Focus()
        If Me.lvPayments.Items.Count > 0 Then
            Me.lvPayments.Items(0).Selected = True
        End If
    End Sub
End Class
