Imports AquilaBusinessLogicV3

Public Class frmOrderPayment
    ''' <summary>
    ''' Used only by the Load handler for the deposit and order total lookups. Checkout creates its
    ''' own Order instance.
    ''' </summary>
    Dim Order As New Order
    Dim _Total As Decimal
    Dim _TotalCash As Decimal
    Dim _TotalCard As Decimal
    Dim _TotalCheque As Decimal
    Dim _TotalOther As Decimal
    ''' <summary>
    ''' Stays 0 until OrderNo is set. The Load handler and Checkout both read it, so it has to be
    ''' set before the form is shown.
    ''' </summary>
    Dim _OrderNo As Integer = 0

    ''' <summary>
    ''' Set this before ShowDialog, because the Load handler reads _OrderNo straight away.
    ''' </summary>
    Public WriteOnly Property OrderNo() As Integer
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property

    ''' <summary>
    ''' The amount due in this payment. Checkout compares the tender against it, and UpdateTotals
    ''' works out the amount left to pay or the change from it.
    ''' </summary>
    Public Property Total() As Decimal
        Get
            Return _Total
        End Get
        Set(ByVal value As Decimal)
            _Total = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the Totals box from the stored order. Balance is order total minus deposit, e.g.
    ''' £250.00 - £100.00 shows £150.00.
    ''' </summary>
    Private Sub frmOrderPayment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim _Deposit As Decimal
        Dim _OrderTotal As Decimal

        _Deposit = Order.GetOrderDeposit(_OrderNo)
        _OrderTotal = Order.GetOrderTotal(_OrderNo)

        ' {0:c} formats with the current culture's currency, while the fixed "£0.00" strings do
        ' not.
        lblToPayTotal.Text = String.Format("{0:c}", Total)
        lblDepositPaidAmount.Text = String.Format("{0:c}", _Deposit)
        lblTotalAmount.Text = String.Format("{0:c}", _OrderTotal)
        lblBalanceAmount.Text = String.Format("{0:c}", (_OrderTotal - _Deposit))

        txtCard.Text = String.Empty
        txtCash.Text = String.Empty
        txtCheque.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Closing without setting DialogResult leaves the dialog result at Cancel, so the caller can
    ''' tell nothing was recorded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Checkout()
    End Sub

    ''' <summary>
    ''' A negative remainder means the tender exceeds Total. For example, Total £45.50 with £50.00
    ''' cash shows £0.00 to pay and £4.50 change.
    ''' </summary>
    Private Sub UpdateTotals()
        If (Total - _TotalCash - _TotalCard - _TotalCheque - _TotalOther) < 0 Then
            lblToPayTotal.Text = "£0.00"
            lblChangeTotal.Text = String.Format("{0:c}", ((Total - _TotalCash - _TotalCard - _TotalCheque - _TotalOther) * -1))
        Else
            lblToPayTotal.Text = String.Format("{0:c}", (Total - _TotalCash - _TotalCard - _TotalCheque - _TotalOther))
            lblChangeTotal.Text = "£0.00"
        End If
    End Sub

    ''' <summary>
    ''' Builds one signed difference per SKU, original qty minus current qty, and passes each to
    ''' UpdateStockDifference. For example, original 3 and current 1 gives 2. A SKU that was removed
    ''' gives its full original qty, and a new SKU gives minus its current qty. Any exception
    ''' returns False, and updates already applied stay applied.
    ''' </summary>
    Private Function StockDiffUpdate(ByVal Original As ArrayList, ByVal Current As ArrayList) As Boolean
        Dim _OriginalLineItem As frmPOSMain.LineItem
        Dim _CurrentLineItem As frmPOSMain.LineItem
        Dim _SKUFound As Boolean = False
        Dim _UpdateList As New ArrayList
        Dim _LineItem As frmPOSMain.LineItem
        Dim _Stock As Stock

        Try
            For Each _OriginalLineItem In Original
                _SKUFound = False
                For Each _CurrentLineItem In Current
                    ' If a SKU appears more than once in Current, each match adds its own entry to
                    ' _UpdateList.
                    If _OriginalLineItem.SKU = _CurrentLineItem.SKU Then
                        _LineItem = New frmPOSMain.LineItem
                        _LineItem.SKU = _OriginalLineItem.SKU
                        _LineItem.Qty = _OriginalLineItem.Qty - _CurrentLineItem.Qty
                        _UpdateList.Add(_LineItem)
                        _SKUFound = True
                    End If
                Next
                If Not _SKUFound Then
                    'SKU from Original is nowhere to be seen in Current list
                    'therefore qty has changed from original order to zero
                    _LineItem = New frmPOSMain.LineItem
                    _LineItem.SKU = _OriginalLineItem.SKU
                    _LineItem.Qty = _OriginalLineItem.Qty
                    _UpdateList.Add(_LineItem)
                End If
            Next

            ' Only SKUs missing from Original are added here, so matched SKUs are not counted
            ' twice.
            For Each _CurrentLineItem In Current
                'Loop through current items to catch new SKUs
                If Not IsSKUInOriginal(Original, _CurrentLineItem.SKU) Then
                    'New SKU - only want to do this once so check it's not in Original
                    _LineItem = New frmPOSMain.LineItem
                    _LineItem.SKU = _CurrentLineItem.SKU
                    _LineItem.Qty = _CurrentLineItem.Qty * -1
                    _UpdateList.Add(_LineItem)
                End If
            Next

            '_UpdateList contains stock differences
            'now we can update Order_Items table
            'so the stock overview maintains its integrity
            _Stock = New Stock
            For Each _LineItem In _UpdateList
                _Stock.UpdateStockDifference(_LineItem.SKU, _LineItem.Qty)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Linear scan that stops at the first match.
    ''' </summary>
    Private Function IsSKUInOriginal(ByVal Original As ArrayList, ByVal sku As Integer) As Boolean
        Dim _LineItem As frmPOSMain.LineItem

        For Each _LineItem In Original
            If _LineItem.SKU = sku Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The tender boxes are ReadOnly, so their text is built here key by key rather than by normal
    ''' typing.
    ''' </summary>
    Private Sub txtCash_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCash.KeyDown
        Dim _IsNumber As Boolean = False

        ' Checkout runs first. Return then falls through, fails the digit test below and leaves as
        ' handled.
        If e.KeyCode = Keys.Return Then
            e.Handled = True
            Checkout()
        End If

        ' The form is closed without a DialogResult, and the key then exits through the non-digit
        ' branch.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        ' 48-57 are the top-row digit keys and 96-105 are NumPad0-NumPad9. Every other key is
        ' swallowed.
        If (e.KeyCode >= 48 And e.KeyCode <= 57) _
            Or (e.KeyCode >= 96 And e.KeyCode <= 105) _
            Or e.KeyCode = Keys.Decimal _
            Or e.KeyCode = Keys.OemPeriod _
            Or e.KeyCode = Keys.Decimal _
            Or e.KeyCode = Keys.OemPeriod _
            Or e.KeyCode = Keys.Back Then

            _IsNumber = True
            e.Handled = False
        End If

        If Not _IsNumber Then
            e.Handled = True
            Exit Sub
        End If

        ' Top-row key codes equal the character codes of '0'-'9'. Numpad codes are 48 higher, so
        ' NumPad7 (103) becomes ChrW(55), which is '7'.
        If e.KeyCode = Keys.Back Then
            'delete from txtBox.Text and set cursor to end of txtBox.Text
            If txtCash.Text.Length > 0 Then
                txtCash.Text = txtCash.Text.Substring(0, txtCash.Text.Length - 1)
                txtCash.SelectionStart = txtCash.Text.Length
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            'add . to txtBox.Text and set cursor to end of txtBox.Text
            If Not txtCash.Text.Contains(".") Then
                txtCash.Text &= "."
            End If
            txtCash.SelectionStart = txtCash.Text.Length
        ElseIf e.KeyCode >= 96 And e.KeyCode <= 105 Then
            'this is from the numerical keypad so subtract or add 
            'as appropriate. Something in the front end calculates key
            'codes wrongly, so need to compensate for that.
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtCash.Text &= ChrW(e.KeyCode - 48)
            txtCash.SelectionStart = txtCash.Text.Length
        Else
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtCash.Text &= ChrW(e.KeyCode)
            txtCash.SelectionStart = txtCash.Text.Length
        End If

        ' CSng parses with the current culture. A second decimal point is not added above. If the
        ' text fails to parse, _TotalCash keeps its last good value while the box shows the new text.
        Try
            If txtCash.Text = String.Empty Then
                _TotalCash = 0
            Else
                _TotalCash = CSng(txtCash.Text)
            End If
        Catch ex As Exception

        End Try

        ' Refreshes the to-pay and change labels after every accepted key.
        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Same handling as txtCash_KeyDown. A change to key handling has to be made in all four
    ''' handlers.
    ''' </summary>
    Private Sub txtCard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCard.KeyDown
        Dim _IsNumber As Boolean = False

        If e.KeyCode = Keys.Return Then
            e.Handled = True
            Checkout()
        End If

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        If (e.KeyCode >= 48 And e.KeyCode <= 57) _
            Or (e.KeyCode >= 96 And e.KeyCode <= 105) _
            Or e.KeyCode = Keys.Decimal _
            Or e.KeyCode = Keys.OemPeriod _
            Or e.KeyCode = Keys.Back Then

            _IsNumber = True
            e.Handled = False
        End If

        If Not _IsNumber Then
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.Back Then
            'delete from txtBox.Text and set cursor to end of txtBox.Text
            If txtCard.Text.Length > 0 Then
                txtCard.Text = txtCard.Text.Substring(0, txtCard.Text.Length - 1)
                txtCard.SelectionStart = txtCard.Text.Length
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            'add . to txtBox.Text and set cursor to end of txtBox.Text
            If Not txtCard.Text.Contains(".") Then
                txtCard.Text &= "."
            End If
            txtCard.SelectionStart = txtCard.Text.Length
        ElseIf e.KeyCode >= 96 And e.KeyCode <= 105 Then
            'this is from the numerical keypad so subtract or add 
            'as appropriate. Something in the front end calculates key
            'codes wrongly, so need to compensate for that.
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtCard.Text &= ChrW(e.KeyCode - 48)
            txtCard.SelectionStart = txtCard.Text.Length
        Else
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtCard.Text &= ChrW(e.KeyCode)
            txtCard.SelectionStart = txtCard.Text.Length
        End If

        Try
            If txtCard.Text = String.Empty Then
                _TotalCard = 0
            Else
                _TotalCard = CSng(txtCard.Text)
            End If
        Catch ex As Exception

        End Try

        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Same handling as txtCash_KeyDown. A change to key handling has to be made in all four
    ''' handlers.
    ''' </summary>
    Private Sub txtCheque_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCheque.KeyDown
        Dim _IsNumber As Boolean = False

        If e.KeyCode = Keys.Return Then
            e.Handled = True
            Checkout()
        End If

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        If (e.KeyCode >= 48 And e.KeyCode <= 57) _
            Or (e.KeyCode >= 96 And e.KeyCode <= 105) _
            Or e.KeyCode = Keys.Decimal _
            Or e.KeyCode = Keys.OemPeriod _
            Or e.KeyCode = Keys.Back Then

            _IsNumber = True
            e.Handled = False
        End If

        If Not _IsNumber Then
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.Back Then
            'delete from txtBox.Text and set cursor to end of txtBox.Text
            If txtCheque.Text.Length > 0 Then
                txtCheque.Text = txtCheque.Text.Substring(0, txtCheque.Text.Length - 1)
                txtCheque.SelectionStart = txtCheque.Text.Length
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            'add . to txtBox.Text and set cursor to end of txtBox.Text
            If Not txtCheque.Text.Contains(".") Then
                txtCheque.Text &= "."
            End If
            txtCheque.SelectionStart = txtCheque.Text.Length
        ElseIf e.KeyCode >= 96 And e.KeyCode <= 105 Then
            'this is from the numerical keypad so subtract or add 
            'as appropriate. Something in the front end calculates key
            'codes wrongly, so need to compensate for that.
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtCheque.Text &= ChrW(e.KeyCode - 48)
            txtCheque.SelectionStart = txtCheque.Text.Length
        Else
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtCheque.Text &= ChrW(e.KeyCode)
            txtCheque.SelectionStart = txtCheque.Text.Length
        End If

        Try
            If txtCheque.Text = String.Empty Then
                _TotalCheque = 0
            Else
                _TotalCheque = CSng(txtCheque.Text)
            End If
        Catch ex As Exception

        End Try

        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Same handling as txtCash_KeyDown. A change to key handling has to be made in all four
    ''' handlers.
    ''' </summary>
    Private Sub txtOther_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOther.KeyDown
        Dim _IsNumber As Boolean = False

        If e.KeyCode = Keys.Return Then
            e.Handled = True
            Checkout()
        End If

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        If (e.KeyCode >= 48 And e.KeyCode <= 57) _
            Or (e.KeyCode >= 96 And e.KeyCode <= 105) _
            Or e.KeyCode = Keys.Decimal _
            Or e.KeyCode = Keys.OemPeriod _
            Or e.KeyCode = Keys.Back Then

            _IsNumber = True
            e.Handled = False
        End If

        If Not _IsNumber Then
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.Back Then
            'delete from txtBox.Text and set cursor to end of txtBox.Text
            If txtOther.Text.Length > 0 Then
                txtOther.Text = txtOther.Text.Substring(0, txtOther.Text.Length - 1)
                txtOther.SelectionStart = txtOther.Text.Length
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            'add . to txtBox.Text and set cursor to end of txtBox.Text
            If Not txtOther.Text.Contains(".") Then
                txtOther.Text &= "."
            End If
            txtOther.SelectionStart = txtOther.Text.Length
        ElseIf e.KeyCode >= 96 And e.KeyCode <= 105 Then
            'this is from the numerical keypad so subtract or add 
            'as appropriate. Something in the front end calculates key
            'codes wrongly, so need to compensate for that.
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtOther.Text &= ChrW(e.KeyCode - 48)
            txtOther.SelectionStart = txtOther.Text.Length
        Else
            'add key code to txtBox.Text and set cursor to end of txtBox.Text
            txtOther.Text &= ChrW(e.KeyCode)
            txtOther.SelectionStart = txtOther.Text.Length
        End If

        Try
            If txtOther.Text = String.Empty Then
                _TotalOther = 0
            Else
                _TotalOther = CSng(txtOther.Text)
            End If
        Catch ex As Exception

        End Try

        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Tender below Total is recorded as a deposit and leaves the order open. Tender at or above
    ''' Total records exactly Total and closes the order. Both paths then adjust stock and return
    ''' OK.
    ''' </summary>
    Private Sub Checkout()
        'Something's got to be tendered...
        If txtCard.Text = String.Empty And txtCash.Text = String.Empty And txtCheque.Text = String.Empty And txtOther.Text = String.Empty Then
            MessageBox.Show("Please enter a cash, card, cheque or other amount", "Enter Amount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim _Order As New Order
        Dim _TotalTender As Decimal
        ' Uses the last parsed amounts, not the box text.
        _TotalTender = _TotalCash + _TotalCard + _TotalCheque + _TotalOther

        ' Answering No returns with the form still open and nothing written.
        If _TotalTender < _Total Then
            'Less than the sale total has been tendered
            If MessageBox.Show("The total tendered by the customer is less than the total amount of the sale." & vbCrLf & vbCrLf & _
                "Is this a deposit for an order?", _
                "Is this a deposit?", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            Dim _Finance As New Finance
            ' A deposit is recorded as entered, with no change worked out.
            _Finance.InsertOrderPayment(_OrderNo, _TotalCash, _TotalCard, _TotalCheque, _TotalOther, gCurrentUser.PelviriaUserId)

            ' A non-empty frmPOSMain.OriginalList means the order was edited, so stock is adjusted
            ' by the difference from the current order lines instead of knocking off the whole
            ' order.
            If frmPOSMain.OriginalList.Count > 0 Then
                'Need to recalculate stock. Original list from modifed order is held in frmPOSMain.OriginalList

                Dim _Current As New ArrayList
                Dim _CurrentLineItem As frmPOSMain.LineItem
                Dim _RowCurrent As dsGetOrderElementsBrief.GetOrderElementsBriefRow
                Dim _dtCurrent As dsGetOrderElementsBrief

                _dtCurrent = New dsGetOrderElementsBrief
                _dtCurrent = _Order.GetOrderElementsBrief(_OrderNo)

                _RowCurrent = Nothing
                _Current = New ArrayList

                ' Copies each order line into a LineItem so it can be compared with OriginalList
                ' by SKU.
                For Each _RowCurrent In _dtCurrent.GetOrderElementsBrief.Rows
                    _CurrentLineItem = New frmPOSMain.LineItem
                    _CurrentLineItem.SKU = _RowCurrent.Stock_Code
                    _CurrentLineItem.Qty = _RowCurrent.Quantity
                    _Current.Add(_CurrentLineItem)
                Next

                StockDiffUpdate(frmPOSMain.OriginalList, _Current)
                ' Runs whether or not StockDiffUpdate succeeded, since its result is not checked.
                _Order.ChangeStockStatus(_OrderNo)

            Else
                'if not, then stock has changed over time
                'but not we changing quantity on the order
                'therefore we must update stock on hand
                _Order.KnockOffStock(_OrderNo)
                _Order.Dispose()
            End If


            UpdateTotals()

            ' OK tells the caller a payment was recorded.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        ElseIf _TotalTender >= _Total Then
            Dim _Change As Decimal = 0.0
            If _TotalTender > _Total Then

                ' Only cash can be overpaid. Change above the cash tendered stops here, before
                ' anything is written.
                If _TotalTender - _Total > _TotalCash Then
                    'can't "over" pay by nothing or any other tender type
                    'apart from cash so pop a msgbox up to tell the user to amend their mistake!
                    MessageBox.Show("The customer has overpaid for their order" & vbCrLf & vbCrLf & _
                        "Please amend the transaction", _
                        "Overpayment", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                _Change = _TotalTender - _Total
            End If

            Dim _Finance As New Finance
            ' Change comes off the cash figure so the recorded payment equals Total. For example,
            ' Total £80.00 paid with £50.00 card and £40.00 cash gives £10.00 change, so £30.00
            ' cash is recorded.
            _Finance.InsertOrderPayment(_OrderNo, _TotalCash - _Change, _TotalCard, _TotalCheque, _TotalOther, gCurrentUser.PelviriaUserId)

            ' The order is closed before the stock adjustment below.
            _Order.CloseBackendOrder(_OrderNo)
            _Order.Dispose()

            If frmPOSMain.OriginalList.Count > 0 Then
                'Need to recalculate stock. Original list from modifed order is held in frmPOSMain.OriginalList

                Dim _Current As New ArrayList
                Dim _CurrentLineItem As frmPOSMain.LineItem
                Dim _RowCurrent As dsGetOrderElementsBrief.GetOrderElementsBriefRow
                Dim _dtCurrent As dsGetOrderElementsBrief

                _dtCurrent = New dsGetOrderElementsBrief
                _dtCurrent = _Order.GetOrderElementsBrief(_OrderNo)

                _RowCurrent = Nothing
                _Current = New ArrayList

                For Each _RowCurrent In _dtCurrent.GetOrderElementsBrief.Rows
                    _CurrentLineItem = New frmPOSMain.LineItem
                    _CurrentLineItem.SKU = _RowCurrent.Stock_Code
                    _CurrentLineItem.Qty = _RowCurrent.Quantity
                    _Current.Add(_CurrentLineItem)
                Next

                StockDiffUpdate(frmPOSMain.OriginalList, _Current)
                _Order.ChangeStockStatus(_OrderNo)
            Else
                'if not, then stock has changed over time
                'but not we changing quantity on the order
                'therefore we must update stock on hand
                _Order.KnockOffStock(_OrderNo)
                _Order.Dispose()
            End If

            UpdateTotals()

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If
    End Sub
End Class
