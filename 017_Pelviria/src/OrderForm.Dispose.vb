' Part of the order form that releases its designer-created components on disposal and holds a
' stopwatch shared by every form instance.
Imports Pelviria.My.Resources

Imports System.Data.SqlClient
Imports System.Threading
Imports System.IO.Ports

Imports Pelviria.Shared
Imports Pelviria.Classes
Imports Pelviria.PaymentSense.Common

Imports Pelviria.MessageBus



Partial Public Class OrderForm
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' Shared, so all open order forms use the same timer.
    ''' </summary>
    Public Shared sw As New Stopwatch

    Private WithEvents dgvJobHours As System.Windows.Forms.DataGridView
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether or not disposing is true, so the base form always does its own cleanup.
        MyBase.Dispose(disposing)
    End Sub
End Class
