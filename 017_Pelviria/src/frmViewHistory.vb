''' <summary>
''' The history log (who did what, when, to which order, customer or product), newest first, as
''' IXTETOR.History.List returns it. Refresh reloads it.
''' </summary>
Public Class frmViewHistory
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvHistory As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells}
    Friend WithEvents btnRefresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "History"
        Size = New Size(900, 600)
        Controls.Add(dgvHistory)
        Controls.Add(btnRefresh)
    End Sub

    Private Sub frmViewHistory_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadHistory()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadHistory()
    End Sub

    Private Sub LoadHistory()
        Dim rows = IXTETOR.History.List(Nothing)
        ' List returns Nothing when the service sends no payload.
        If rows Is Nothing Then rows = New List(Of IXTETOR.History.HistoryListViewData)
        dgvHistory.DataSource = rows.OrderByDescending(Function(h) h.DateTime).ToList()
    End Sub

End Class
