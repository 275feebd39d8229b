' A user control that stacks order rows under a header list view and keeps each row's six column
' widths equal to the header's columns. Each added row is docked to the top, and every row's
' colors and widths are set again. Widths are copied again when a window notification reports a
' changed header item. End-drag notifications get a zero result and are not passed to the base
' handler.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Public Class uscOrderControlContainer
    Inherits UserControl
    Public Const HDN_FIRST As Integer = -300
    Public Const HDN_ENDTRACKA = -307
    Public Const HDN_ENDTRACKW = -327
    Public Const HDN_ENDDRAG = -311
    Public Const HDN_TRACKA = -308
    Public Const HDN_TRACKW = -328
    Public Const HDN_ITEMCHANGING As Integer = -320
    ''' <summary>
    ''' -300 - 21 gives -321, the code WndProc checks to copy widths after a header item changes.
    ''' </summary>
    Public Const HDN_ITEMCHANGED As Integer = HDN_FIRST - 21
    Public Const WM_NOTIFY As Integer = &H4E
    ''' <summary>
    ''' Field order must match the native notification header so GetLParam can read it from the
    ''' lParam pointer.
    ''' </summary>
    Public Structure NMHDR
        Public hwndFrom As IntPtr
        Public idFrom As Integer
        Public code As Integer
    End Structure
    Private Sub uscBasketControlContainer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvHeader.Invalidate()
    End Sub
    Private Sub lvHeader_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvHeader.Resize

    End Sub
    Private Sub lvHeader_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvHeader.MouseMove
        If e.Button = MouseButtons.Left And Me.Cursor Is Windows.Forms.Cursors.VSplit Then
        End If
    End Sub
    ''' <summary>
    ''' Column widths are pushed to every row once a header item has changed; this notification is
    ''' consumed here and never reaches the base handler. Exceptions are logged and swallowed.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            If m.Msg = WM_NOTIFY Then
                ' Only the code field is read to pick a branch.
                Dim hdn As NMHDR = m.GetLParam(GetType(NMHDR))
                If hdn.code = HDN_ITEMCHANGED Then
                    ' Widths are copied in header order: SKU, description, quantity, price each,
                    ' total price, status go to Col1 through Col6.
                    For Each c As Control In Controls
                        If TypeOf c Is uscOrderRow Then
                            With CType(c, uscOrderRow)
                                .Col1Width = chSKU.Width
                                .Col2Width = chDescription.Width
                                .Col3Width = chQuantity.Width
                                .Col4Width = chPriceEach.Width
                                .Col5Width = chTotalPrice.Width
                                .Col6Width = chStatus.Width
                            End With
                        End If
                    Next
                    ' Returning here means the base control never processes this notification.
                    Exit Sub
                ElseIf hdn.code = HDN_ENDDRAG Then
                    m.Result = New IntPtr(0)
                    Exit Sub
                End If
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
            ' The exception is traced and not rethrown, so message handling goes on.
            Trace.TraceError("uscOrderControlContainer.WndProc() - EXCEPTION: " & IXTETOR.Exceptions.ToString(ex))
        End Try
    End Sub
    Private Sub uscBasketControlContainer_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        ' When controls are added set to a particular order.         
        e.Control.BringToFront()
        e.Control.Dock = DockStyle.Top
        ' Colors are redone from the start on every add, so they follow Controls order: first row
        ' yellow, second white, third yellow. Other controls do not flip the flag.
        Dim isFirst As Boolean = True
        For Each c As Control In Controls
            If TypeOf c Is uscOrderRow Then
                With CType(c, uscOrderRow)
                    ' make alternating color
                    If isFirst Then
                        .BackColor = Color.LightYellow
                    Else
                        .BackColor = Color.White
                    End If
                    isFirst = Not isFirst
                    With CType(c, uscOrderRow)
                        ' A new row gets the header's current widths at once, without waiting for
                        ' a header change.
                        .Col1Width = chSKU.Width
                        .Col2Width = chDescription.Width
                        .Col3Width = chQuantity.Width
                        .Col4Width = chPriceEach.Width
                        .Col5Width = chTotalPrice.Width
                        .Col6Width = chStatus.Width
                    End With
                End With
            End If
        Next
    End Sub
End Class
