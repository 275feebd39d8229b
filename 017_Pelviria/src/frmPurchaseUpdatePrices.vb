''' <summary>
''' Lists the purchase lines whose price differs from the product's stored cost price
''' (DsPriceChanges1: product, old and new price) with a tick for each; OK stores each ticked new
''' price as the product's cost price.
''' </summary>
Public Class frmPurchaseUpdatePrices
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form never fills this dataset itself, so the grid shows whatever rows it holds when Load
    ''' binds it.
    ''' </summary>
    Friend DsPriceChanges1 As New dsPriceChanges
    Friend WithEvents lblHeaderText As New Label With {.Dock = DockStyle.Top, .Height = 40,
        .Text = "These products were bought at a price different from their cost price. Tick the cost prices to update."}
    ''' <summary>
    ''' Adding and deleting rows are turned off so the grid lists only the dataset's rows, with no
    ''' blank new-row line.
    ''' </summary>
    Friend WithEvents dgvPriceChanges As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents btnOK As New Button With {.Text = "Update Cost Prices", .AutoSize = True}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Update Cost Prices"
        Size = New Size(640, 420)
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnCancel
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        ' With right-to-left flow, the first control added (Cancel) sits at the right edge and OK
        ' sits to its left.
        buttons.Controls.AddRange({btnCancel, btnOK})
        ' The Fill grid is added before the docked label and button panel so those take their
        ' edges first and the grid gets the space left over.
        Controls.Add(dgvPriceChanges)
        Controls.Add(lblHeaderText)
        Controls.Add(buttons)
    End Sub

    Private Sub frmPurchaseUpdatePrices_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Binding creates the grid's columns here, so the column lookups below work only after
        ' this line and only if the table has a PriceChangeId column.
        dgvPriceChanges.DataSource = DsPriceChanges1.PriceChanges
        dgvPriceChanges.Columns("PriceChangeId").Visible = False
        For Each column As DataGridViewColumn In dgvPriceChanges.Columns
            ' Every column except Update is read-only, so a tick is the only thing the user can
            ' change.
            column.ReadOnly = column.Name <> "Update"
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' This commits a tick still being edited in the current cell; without it, the last box
        ' clicked may not reach its row before the loop reads it.
        dgvPriceChanges.EndEdit()
        For Each change As dsPriceChanges.PriceChangesRow In DsPriceChanges1.PriceChanges.Rows
            If change.Update Then
                ' Each ticked row is written by its own call, so an exception part way through
                ' leaves earlier cost prices already updated.
                Global.IXTETOR.Products.UpdateCostPrice(CInt(change.Sku), change.NewPrice, Nothing)
            End If
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
