''' <summary>
''' Lets the user choose how a card payment is taken and records the choice in CardPaymentMethod.
''' Each button click sets the value; the value is cpmUnknown if neither button is clicked. On load,
''' the PaymentSense button is disabled with an explanatory tooltip when that option is off in the
''' finance config. Mouse tracking on the form then shows that tooltip by hand while the pointer is
''' over the disabled button.
''' </summary>
Public Class frmPOSCardPaymentChoice

    ''' <summary>
    ''' Makes the tip show once per hover rather than on every mouse move.
    ''' </summary>
    Private IsTipShown As Boolean = False

    Public Enum CardPaymentMethods
        cpmUnknown
        cpmOther
        cpmPaymentSense
    End Enum

    Public UsePOSLookAndFeel As Boolean = True
    Private _CardPaymentMethod As CardPaymentMethods = CardPaymentMethods.cpmUnknown

    Public Property CardPaymentMethod() As CardPaymentMethods
        Get
            Return Me._CardPaymentMethod
        End Get
        Set(ByVal Value As CardPaymentMethods)
            Me._CardPaymentMethod = Value
        End Set
    End Property

    Private Sub btnYESpayChipAndPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaymentSense.Click
        Me.CardPaymentMethod = CardPaymentMethods.cpmPaymentSense
    End Sub

    Private Sub btnOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOther.Click
        Me.CardPaymentMethod = CardPaymentMethods.cpmOther
    End Sub

    Private Sub frmPOSCardPaymentChoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' -- Disable the payment sense button if payment sense is not enabled:
        If Not IXTETOR.Config.Finance.PaymentSenseEnabled Then
            Me.btnPaymentSense.Enabled = False
            Me.ToolTip1.SetToolTip(Me.btnPaymentSense, "No chip and pin pinpad present on this computer.")
        End If
        If Not Me.UsePOSLookAndFeel Then
            ' -- Change the back color
            Me.BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Private Sub frmPOSCardPaymentChoice_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim msg As String
        ' A disabled button gets no mouse events, so the form's MouseMove fires over it, and
        ' GetChildAtPoint finds the child under the pointer.
        Dim myControl As Control = Me.GetChildAtPoint(e.Location)
        If myControl Is Nothing = False Then
            ' -- If the mouse is hovering over the Payment Sense button:
            If myControl Is Me.btnPaymentSense And Me.IsTipShown = False Then
                msg = "No chip and pin pinpad present on this computer."
                Me.ToolTip1.Show(msg, Me.btnPaymentSense, e.X, e.Y + 5)
                Me.IsTipShown = True
            End If
        Else
            Me.ToolTip1.Hide(Me.btnPaymentSense)
            Me.IsTipShown = False
        End If
    End Sub

End Class
