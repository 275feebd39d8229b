Imports Pelviria.MessageBus

''' <summary>
''' Opens the window a view asks for over the message bus. frmMain subscribes it to the view
''' launch messages; the message names the window and parm carries the record's key (order,
''' purchase, customer, supplier or product number).
''' </summary>
Public Class ViewLauncher
    Implements IMessageBusSubscriber

    Public Sub Update(ByVal message As String, ByVal parm As Object) Implements IMessageBusSubscriber.Update
        Select Case message
            Case "ViewLaunchOrderDetailsMessage"
                Dim frm As New OrderForm
                frm.OrderNo = CInt(parm)
                frm.FormCreateReason = FormCreateReasons.fcrEdit
                frm.Owner = gMainForm
                frm.Show()

            Case "ViewLaunchPurchaseDetailsMessage"
                Dim frm As New PurchaseForm
                frm.PurchaseNo = CInt(parm)
                frm.Reason = FormCreateReasons.fcrEdit
                frm.Owner = gMainForm
                frm.Show()

            Case "ViewLaunchCustomerDetailsMessage"
                Using frm As New Customers.CustomerDetailsForm
                    frm.CustomerId = CInt(parm)
                    frm.Reason = FormCreateReasons.fcrEdit
                    frm.ShowDialog(gMainForm)
                End Using

            Case "ViewLaunchSupplierDetailsMessage"
                Using frm As New frmSupplierDetails
                    frm.SupplierNo = CInt(parm)
                    frm.reason = frmSupplierDetails.FormCreateReason.rsnEdit
                    frm.ShowDialog(gMainForm)
                End Using

            Case "ViewLaunchProductDetailsMessage"
                frmStock.ShowProductEditForm(CInt(parm), FormCreateReasons.fcrEdit, False, 0, 0, Me, False, False)

            Case "ViewLaunchProductsWindowMessage"
                If StockForm Is Nothing OrElse StockForm.IsDisposed Then
                    StockForm = New frmStock()
                    StockForm.Owner = gMainForm
                End If
                StockForm.Show()
                StockForm.BringToFront()

            Case "ViewProductDetailsClosedMessage"
                ' The products list shows what the editor saved.
                If StockForm IsNot Nothing AndAlso Not StockForm.IsDisposed Then StockForm.ResetListView()
        End Select
    End Sub

End Class
