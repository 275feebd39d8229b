' Saves an order form's edits in a fixed sequence. The order header is written first, then the
' product lines through the products view model, then any pending loyalty discount, payments,
' hours and job assignments. A new order is added once, and the form then switches to edit mode.
' Grid change events stay suppressed for the whole save and are restored in the Finally block even
' if a step throws.
Option Explicit On
Imports Pelviria.Shared.Orders
Imports System.Drawing.Printing
Imports Pelviria.User
Imports Pelviria.Classes
Imports Pelviria.MessageBus
Imports AquilaControls
Imports Pelviria.Shared

Partial Public Class OrderForm
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    Private Delegate Sub TabInitialiser()
    Private Enum MatchPattern
        FromAndTo = 1
        FromNotTo = 2
        ToNotFrom = 3
    End Enum

    ''' <summary>
    ''' Returns True once every step has run. An exception from any step reaches the caller after
    ''' the Finally block has run, so this method never returns False.
    ''' </summary>
    Private Async Function SaveOrderChanges(reason As DataSaveReason) As Task(Of Boolean)
        Try
            Cursor = Cursors.WaitCursor
            _disableDataGridChangeEvents = True

            Dim stockAllocationSaveException As String = String.Empty
            Dim stockAllocationException As Boolean

            ' Internal notes are copied even when nothing else changed, but the header is written
            ' only when OrderHasChanges is set.
            If _internalNotesChanged Then
                _order.DbOrder.PrivateComments = txtInternalNotes.Text
            End If

            If OrderHasChanges Then
                _order.DbOrder.UseTradeMargins = cbTradeSale.Checked
                _order.DbOrder.StatusId = _order.StatusContext.SelectedStatus.Id

                If FormCreateReason = FormCreateReasons.fcrEdit Then
                    _order.DbOrder.Comments = _order.DbOrder.Comments.Trim
                    IXTETOR.Orders.Update(_order.DbOrder, _orderContext)
                Else
                    ' The new tracking context is kept in _orderContext, so the loyalty update
                    ' below uses the same context the order was added with.
                    _orderContext = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
                    OrderNo = IXTETOR.Orders.Add(_order.DbOrder, _orderContext)

                    ' With this set, the next save calls Update instead of adding the order again.
                    FormCreateReason = FormCreateReasons.fcrEdit
                End If

                Text = "Edit Order No. " & OrderNo
            End If

            Await _orderDetailsProductsView.ViewModel.SaveDataToModelAsync(reason)

            ' A loyalty discount from the Discount button goes on the lines just saved, and the
            ' order's totals are saved again with its loyalty lines.
            If _loyaltyDiscountToApply.HasValue Then
                ReApplyLoyaltyPointsHiddenProductsToDataTable(_loyaltyDiscountToApply.Value)
                ' Cleared straight after use, so the discount is applied only once.
                _loyaltyDiscountToApply = Nothing
                UpdateTotals()
                IXTETOR.Orders.Update(_order.DbOrder, _orderContext)
            End If

            HandleChangesAffectingPayments()
            UpdateOrderHours()
            UpdateJobAssignments()

            If _assignedUsersChanged Or _ScheduleChanged Then
                _messageBus.PostNotification("JobAssignmentsChangedMessage", Nothing)
            End If
            ' Reset whether or not a notification was posted, so the next save reports only new
            ' changes.
            _assignedUsersChanged = False
            _ScheduleChanged = False
            _internalNotesChanged = False

            ' The nullable id counts as True only when it is non-zero, so a zero id leaves
            ' PaymentPlanIdCommitted unchanged.
            If _order.DbOrder.PaymentPlanId.HasValue AndAlso _order.DbOrder.PaymentPlanId Then
                PaymentPlanIdCommitted = True
            End If

            DeletePaymentPlanIfPendingDeletion()

            If stockAllocationException Then
                'Inform user if there was an error saving stock allocations.
                MessageBox.Show("There was an error saving the stock allocations for this order." & vbCrLf & vbCrLf &
                                "Please check that the stock allocations for this order are correct." & vbCrLf & vbCrLf &
                                "Exception:" & stockAllocationSaveException)
            End If
            OrderHasChanges = False
            ' The saved lines, loyalty rows included, are the new baseline DataChanged compares with.
            _dtOrderDetails?.AcceptChanges()
            ' The copy is taken after AcceptChanges, so its rows carry no pending row states. If
            ' the table is Nothing, the baseline becomes Nothing.
            _originalOrderDetails = _dtOrderDetails?.Copy()

            Return True
        Finally
            _disableDataGridChangeEvents = False
            Cursor = Cursors.Default
        End Try
    End Function

End Class
