''' <summary>
''' Shows a cashing-up summary for four payment categories: cash, cheques, cards and other. Each
''' public property stores its value and immediately updates the matching controls. The discrepancy
''' setters mark a category as over- or under-paid and reveal a notes box for it. The destination
''' setters fill in the account that category is routed to. The properties touch separate controls,
''' so the caller can assign them in any order, and the OK button only sets the dialog result.
''' </summary>
Public Class frmPOSCashingUpSummary

    ''' <summary>
    ''' Starts as dtUnknown, so reading the property before it is assigned returns dtUnknown and
    ''' leaves the controls as designed.
    ''' </summary>
    Private _CashDiscrepancy As DiscrepancyTypes = DiscrepancyTypes.dtUnknown
    Public Property CashDiscrepancy() As DiscrepancyTypes
        Get
            Return _CashDiscrepancy
        End Get
        Set(ByVal value As DiscrepancyTypes)
            _CashDiscrepancy = value
            ' Only the two payment cases change controls; any other value, dtUnknown included, is
            ' just stored, and a cross, notes box or sentence shown by an earlier assignment stays
            ' in place.
            Select Case value
                Case DiscrepancyTypes.dtOverPayment
                    ' BringToFront raises the cross image to the top of the z-order so it is drawn
                    ' over any control sharing its position.
                    imgCashCross.BringToFront()
                    lblCashDiscrepancyNotes.Visible = True
                    txtCashDiscrepancyNotes.Visible = True
                    ' The &= keeps the label's current text and adds the sentence after it, so
                    ' assigning dtOverPayment twice adds the sentence twice.
                    lblCash.Text &= " - Overpayment, more cash in the till than expected."

                Case DiscrepancyTypes.dtUnderPayment
                    imgCashCross.BringToFront()
                    lblCashDiscrepancyNotes.Visible = True
                    txtCashDiscrepancyNotes.Visible = True
                    lblCash.Text &= " - Underpayment, less cash in the till than expected."
            End Select
        End Set
    End Property

    Private _ChequesDiscrepancy As DiscrepancyTypes = DiscrepancyTypes.dtUnknown
    Public Property ChequesDiscrepancy() As DiscrepancyTypes
        Get
            Return _ChequesDiscrepancy
        End Get
        Set(ByVal value As DiscrepancyTypes)
            _ChequesDiscrepancy = value
            ' The same rules as the cash setter apply: only over- and under-payment alter the
            ' cheque controls, and the sentence is appended each time.
            Select Case value
                Case DiscrepancyTypes.dtOverPayment
                    imgChequesCross.BringToFront()
                    lblChequesDiscrepancyNotes.Visible = True
                    txtChequesDiscrepancyNotes.Visible = True
                    lblCheques.Text &= " - Overpayment, cheques value more than expected."
                Case DiscrepancyTypes.dtUnderPayment
                    imgChequesCross.BringToFront()
                    lblChequesDiscrepancyNotes.Visible = True
                    txtChequesDiscrepancyNotes.Visible = True
                    lblCheques.Text &= " - Underpayment, cheques value less than expected."
            End Select
        End Set
    End Property

    Private _CardsDiscrepancy As DiscrepancyTypes = DiscrepancyTypes.dtUnknown
    Public Property CardsDiscrepancy() As DiscrepancyTypes
        Get
            Return _CardsDiscrepancy
        End Get
        Set(ByVal value As DiscrepancyTypes)
            _CardsDiscrepancy = value
            ' Card discrepancies follow the same pattern, and other values leave the card controls
            ' unchanged.
            Select Case value
                Case DiscrepancyTypes.dtOverPayment
                    imgCardsCross.BringToFront()
                    lblCardsDiscrepancyNotes.Visible = True
                    txtCardsDiscrepancyNotes.Visible = True
                    lblCards.Text &= " - Overpayment, more card payments than expected."
                Case DiscrepancyTypes.dtUnderPayment
                    imgCardsCross.BringToFront()
                    lblCardsDiscrepancyNotes.Visible = True
                    txtCardsDiscrepancyNotes.Visible = True
                    lblCards.Text &= " - Underpayment, less card payments than expected."
            End Select
        End Set
    End Property

    Private _OtherDiscrepancy As DiscrepancyTypes = DiscrepancyTypes.dtUnknown
    Public Property OtherDiscrepancy() As DiscrepancyTypes
        Get
            Return _OtherDiscrepancy
        End Get
        Set(ByVal value As DiscrepancyTypes)
            _OtherDiscrepancy = value
            ' The "other" category is handled like the rest, with only the two payment cases
            ' touching its controls.
            Select Case value
                Case DiscrepancyTypes.dtOverPayment
                    imgOtherCross.BringToFront()
                    lblOtherDiscrepancyNotes.Visible = True
                    txtOtherDiscrepancyNotes.Visible = True
                    lblOther.Text &= " - Overpayment, more 'other' payments than expected."
                Case DiscrepancyTypes.dtUnderPayment
                    imgOtherCross.BringToFront()
                    lblOtherDiscrepancyNotes.Visible = True
                    txtOtherDiscrepancyNotes.Visible = True
                    lblOther.Text &= " - Underpayment, less 'other' payments than expected."
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Until the setter runs, the routing label keeps its designer text; the empty default is never
    ''' written to it.
    ''' </summary>
    Private _CashDestination As String = String.Empty
    Public Property CashDestination() As String
        Get
            Return _CashDestination
        End Get
        Set(ByVal value As String)
            _CashDestination = value
            ' This replaces the whole label text rather than appending, so only the latest value
            ' shows; for example, "Bank" gives "Cash goes to the Bank account.", and an empty
            ' string leaves a double space.
            lblCashRouting.Text = "Cash goes to the " & value & " account."
        End Set
    End Property

    Private _ChequesDestination As String = String.Empty
    Public Property ChequesDestination() As String
        Get
            Return _ChequesDestination
        End Get
        Set(ByVal value As String)
            _ChequesDestination = value
            lblChequesRouting.Text = "Cheques go to the " & value & " account."
        End Set
    End Property

    Private _CardsDestination As String = String.Empty
    Public Property CardsDestination() As String
        Get
            Return _CardsDestination
        End Get
        Set(ByVal value As String)
            _CardsDestination = value
            lblCardsRouting.Text = "Card payments go to the " & value & " account."
        End Set
    End Property

    Private _OtherDestination As String = String.Empty
    Public Property OtherDestination() As String
        Get
            Return _OtherDestination
        End Get
        Set(ByVal value As String)
            _OtherDestination = value
            lblOtherRouting.Text = "Other payments go to the " & value & " account."
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' On a form shown with ShowDialog, setting DialogResult closes the form and returns OK to
        ' the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
