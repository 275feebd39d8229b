Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Pelviria

''' <summary>
''' The web references' asynchronous calls: the completion event reports the call's outcome and hands back the
''' caller's state, here for a service that cannot be reached.
''' </summary>
Public Class WebReferencesTests

    Private Shared Function ClosedLocalUrl() As String
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return "http://127.0.0.1:" & port & "/Outbound/PelviriaOutboundProducts.asmx"
    End Function

    <Fact>
    Public Sub UpdateProductAsyncReportsTheFailureAndTheCallersStateThroughItsCompletedEvent()
        Dim proxy As New wsCALDARIAOutboundProducts.PelviriaOutboundProducts() With {.Url = ClosedLocalUrl()}
        Dim completed As AsyncCompletedEventArgs = Nothing
        Dim done As New ManualResetEventSlim(False)
        AddHandler proxy.UpdateProductCompleted, Sub(sender, e)
                                                     completed = e
                                                     done.Set()
                                                 End Sub

        Dim state As New Object()
        proxy.UpdateProductAsync(New wsCALDARIAOutboundProducts.ProductDetails With {.StockId = 7, .StockCode = "SKU7"}, "PK", state)

        Assert.True(done.Wait(TimeSpan.FromSeconds(30)))
        Assert.IsType(Of WebException)(completed.Error)
        Assert.False(completed.Cancelled)
        Assert.Same(state, completed.UserState)
    End Sub

End Class
