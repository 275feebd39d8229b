' Holds the form's state for each payment type: float, expected amounts, totals, expand and
' discrepancy flags, destination account numbers and discrepancy comments. All of it starts at
' zero, False or empty, alongside list sizes scaled to the screen; the constructor builds the
' designer controls and Dispose releases them.
Imports IXTETOR.Payments

Partial Public Class frmPOSZeroTill
    Inherits System.Windows.Forms.Form

#Region " Declares "

    Private _Float As Decimal = 0@
    Private _ExpectedCash As Decimal = 0@
    Private _ExpectedCard As Decimal = 0@
    Private _ExpectedCheque As Decimal = 0@
    Private _ExpectedOther As Decimal = 0@

    Private _TotalCash As Decimal = 0@
    Private _TotalReceipt As Decimal = 0@
    Private _TotalCard As Decimal = 0@
    Private _TotalOther As Decimal = 0@

    Private _IsExpandedCheques As Boolean = False
    Private _IsDiscrepancyCheques As Boolean = False
    Private _IsExpandedReceipts As Boolean = False
    Private _IsExpandedCards As Boolean = False
    Private _IsExpandedOther As Boolean = False
    Private _IsExpandedCash As Boolean = False

    Private _CashPriceFromCashAdder As Boolean = False

    Private _CashDestinationAccount As Integer = 0
    Private _CardDestinationAccount As Integer = 0
    Private _ChequeDestinationAccount As Integer = 0
    Private _OtherDestinationAccount As Integer = 0

    Private _CashDiscrepancyComments As String = String.Empty
    Private _ChequeDiscrepancyComments As String = String.Empty
    Private _CardDiscrepancyComments As String = String.Empty
    Private _OtherDiscrepancyComments As String = String.Empty

    ''' <summary>
    ''' Unlike the other fields, this one is public, so code outside the form can read or set it
    ''' directly.
    ''' </summary>
    Public CardAmount As Decimal = 0@

    ''' <summary>
    ''' Scaled once at construction, so a scaling of 1.5 gives 375 here and 26 below, because CInt
    ''' rounds 25.5 to the even 26.
    ''' </summary>
    Private ReadOnly LISTBOX_MAX_HEIGHT As Integer = CInt(250 * gScreenScaling)
    Private ReadOnly LISTVIEW_ITEM_HEIGHT As Integer = CInt(17 * gScreenScaling)

#End Region

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit dispose, when disposing is True, not
            ' when disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
