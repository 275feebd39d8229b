Imports Pelviria.Pro.WPF.ViewModels.POS.Orders

Namespace POS
Partial Public Class MainPOSForm
    Inherits Form

    Private _deposit As Decimal = 0.0
    Private _orderHasBeenComitted as Boolean  = False
    ''' <summary>
    ''' Starts as Nothing, so any code that reads it before it is assigned must allow for Nothing.
    ''' </summary>

    Public Property PanelDragged As Boolean = False

    Dim _panStartPoint As New Point
    Dim _scrollStartPoint As New Point

    Private _use1024Mode As Boolean = False

    Private _msgText As String = String.Empty
    Private _msgCaption As String = String.Empty
    Private _msgIcon As MessageBoxIcon = MessageBoxIcon.None
    Private _msgHidementWarningMessage As String = String.Empty



    Private _keyHandled As Boolean = False


    Private _originalOrderTotal As Decimal = 0.0
   
    Private _lastLineStockWarningGivenFor As Int32 = 0

    Private _f2Pressed As Boolean = False

    ''' <summary>
    ''' The control fields stay Nothing until they are assigned, so no handler or property may touch
    ''' them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only dispose managed components when called through Dispose. During finalization they
        ' may already have been collected.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always called so the base form still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>Tells the till operator why an action failed; the sale stays open.</summary>
    Private Sub ShowWarning(ByVal message As String)
        MessageBox.Show(message, "Point of Sale", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

End Class
End Namespace
