''' <summary>
''' Deletes the customers selected in lvCustomers (the customers list, whose items carry a
''' CustomersMainForm.CustomerInfo tag), showing progress. A customer that cannot be deleted (for
''' example one with orders) goes into FailList as "customer number: reason".
''' </summary>
Public Class frmDeleteCustomers
    Inherits System.Windows.Forms.Form

    Public Property lvCustomers As System.Windows.Forms.ListView
    Public Property FailList As ArrayList

    Friend WithEvents lblProgress As New Label With {.Dock = DockStyle.Top, .Height = 30, .TextAlign = ContentAlignment.MiddleCenter}
    Friend WithEvents pbProgress As New ProgressBar With {.Dock = DockStyle.Top}

    Public Sub New()
        Text = "Deleting Customers"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ControlBox = False
        Size = New Size(360, 110)
        Controls.Add(pbProgress)
        Controls.Add(lblProgress)
    End Sub

    Private Sub frmDeleteCustomers_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim selected As Integer() = lvCustomers.SelectedIndices.Cast(Of Integer)().ToArray()
        pbProgress.Maximum = Math.Max(1, selected.Length)
        For i As Integer = 0 To selected.Length - 1
            Dim customer = CType(lvCustomers.Items(selected(i)).Tag, Global.Pelviria.Customers.CustomersMainForm.CustomerInfo)
            lblProgress.Text = "Deleting customer " & customer.CustomerNo & " (" & (i + 1) & " of " & selected.Length & ")"
            Application.DoEvents()
            Try
                Global.IXTETOR.Customers.Delete(customer.CustomerId, Nothing)
            Catch ex As Exception
                FailList?.Add(customer.CustomerNo & ": " & ex.Message)
            End Try
            pbProgress.Value = i + 1
        Next
        Close()
    End Sub

End Class
