' Asks which documents to print for one order and lets the user set the order's two due dates. On
' load it fills both date pickers from the order's stored dates. OK copies the four checkbox
' states into the public properties, writes both dates back, may reset the order status, and
' closes with DialogResult OK. OrderNo must be set before the form loads, since both the load and
' OK handlers read it. The Closing handler refuses every close until OK has run.
Imports System.ComponentModel
Imports IXTETOR

Public Class frmAskWhatToPrint
    ''' <summary>
    ''' Stays True until OK has finished its updates, so the Closing handler blocks any other way of
    ''' closing the form.
    ''' </summary>
    Private _DontClose As Boolean = True
    Private _PrintTillReceipt As Boolean = True
    Private _PrintWorkshopCopy As Boolean = False
    Private _PrintVATReceipt As Boolean = False
    Private _PrintDispatchNote As Boolean = False
    Private _HideInvoicePrint As Boolean = False
    Private _OrderNo As Integer

    WriteOnly Property OrderNo() As Integer
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property

    Property HideInvoicePrint() As Boolean
        Get
            Return _HideInvoicePrint
        End Get
        Set(ByVal value As Boolean)
            _HideInvoicePrint = value
        End Set
    End Property

    Property PrintTillReceipt() As Boolean
        Get
            Return _PrintTillReceipt
        End Get
        Set(ByVal value As Boolean)
            _PrintTillReceipt = value
        End Set
    End Property

    Property PrintWorkshopCopy() As Boolean
        Get
            Return _PrintWorkshopCopy
        End Get
        Set(ByVal value As Boolean)
            _PrintWorkshopCopy = value
        End Set
    End Property

    Property PrintVATReceipt() As Boolean
        Get
            Return _PrintVATReceipt
        End Get
        Set(ByVal value As Boolean)
            _PrintVATReceipt = value
        End Set
    End Property

    Property PrintDispatchNote() As Boolean
        Get
            Return _PrintDispatchNote
        End Get
        Set(value As Boolean)
            _PrintDispatchNote = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Callers read these properties after the dialog closes to decide what to print.
        PrintTillReceipt = cbPrintTillReceipt.Checked
        PrintVATReceipt = cbPrintVATReceipt.Checked
        PrintWorkshopCopy = cbPrintWorkshopCopy.Checked
        PrintDispatchNote = cbDispatchNote.Checked

        Orders.UpdateDueDate(_OrderNo, dtCompletionDate.Value, Nothing)
        Orders.UpdateDueDate2(_OrderNo, dtPostalDate.Value, Nothing)

        ' Status returns to the default only when either date lies in the future; for example, a
        ' completion date of tomorrow resets it even if the postal date is today.
        If dtCompletionDate.Value > Now Or dtPostalDate.Value > Now Then
            Orders.UpdateStatus(_OrderNo, Orders.DefaultStatus(Nothing), Nothing)
        End If

        ' Cleared just before Close so this one close is not cancelled.
        _DontClose = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmAskWhatToPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both pickers start at the current time so they still hold a value if the lookups below
        ' throw.
        Me.dtCompletionDate.Value = Now
        Me.dtPostalDate.Value = Now
        Try
            Dim due_date As DateTime? = Orders.DueDate(_OrderNo, Nothing)
            Dim due_date2 As DateTime? = Orders.DueDate2(_OrderNo, Nothing)
            ' An order with no stored date gets DBNull instead of keeping the current time.
            If due_date Is Nothing Then
                Me.dtCompletionDate.Value = DBNull.Value
            Else
                Me.dtCompletionDate.Value = due_date
            End If
            If due_date2 Is Nothing Then
                Me.dtPostalDate.Value = DBNull.Value
            Else
                Me.dtPostalDate.Value = due_date2
            End If

        Catch ex As Exception
            ' On any lookup error the form still opens with whatever values the pickers already
            ' hold.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub frmAskWhatToPrint_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If _DontClose = True Then
            e.Cancel = True
        End If
    End Sub
End Class
