''' <summary>
''' Lists the stock level changes a purchase or order brings (DsStockChanges1: product, quantity,
''' direction) with a tick for each; OK adds each ticked quantity to its product's stock level (a
''' negative quantity removes stock).
''' </summary>
Public Class frmPurchaseUpdateStockLevels
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller puts the rows in; Load binds whatever this dataset holds at that moment.
    ''' </summary>
    Friend DsStockChanges1 As New dsStockChanges
    Friend WithEvents lblHeaderText As New Label With {.Dock = DockStyle.Top, .Height = 60,
        .Text = "Please review the stock level changes below and choose which stock levels you wish to update."}
    Friend WithEvents dgvStockChanges As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents btnOK As New Button With {.Text = "Update Stock Levels", .AutoSize = True}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Update Stock Levels"
        Size = New Size(640, 420)
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnCancel
        ' Cancel is added first and the flow runs right to left, so Cancel sits at the far right.
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange({btnCancel, btnOK})
        ' The Fill grid is added first so the top label and bottom buttons claim their edges
        ' before it fills the rest.
        Controls.Add(dgvStockChanges)
        Controls.Add(lblHeaderText)
        Controls.Add(buttons)
    End Sub

    Private Sub frmPurchaseUpdateStockLevels_Load(sender As Object, e As EventArgs) Handles Me.Load
        dgvStockChanges.DataSource = DsStockChanges1.StockChanges
        ' The column lookup works only after binding has created columns and fails if
        ' StockChangeId is not among them.
        dgvStockChanges.Columns("StockChangeId").Visible = False
        For Each column As DataGridViewColumn In dgvStockChanges.Columns
            ' Only the Update tick column stays editable, so quantities and products cannot be
            ' changed here.
            column.ReadOnly = column.Name <> "Update"
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Commits a tick still in edit so the loop below sees the user's last click.
        dgvStockChanges.EndEdit()
        For Each change As dsStockChanges.StockChangesRow In DsStockChanges1.StockChanges.Rows
            If change.Update Then
                ' One call per ticked row; if one throws, the stock levels already changed stay
                ' changed.
                Global.IXTETOR.Products.UpdateStockLevel(CInt(change.Sku), change.Qty, True, Nothing)
            End If
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
