' Handles the stock form's category tree and product list. The tree has one root node, with
' categories as its children and subcategories as their children. Node Tags hold the database ids
' that the delete, add, margin and drag-drop code pass on. The product list runs in virtual mode,
' so each product handler reads ListviewCache entries whose Tag is a ProductInfo. Menu bar,
' toolbar and context menu clicks all route to the same few routines, such as AddNewItemType,
' DeleteTreeNode, NewStockItem and EditStockItem. Dragging products from the list onto a
' subcategory node changes their subcategory. Changes end with ResetListView to rebuild the list.
Imports IXTETOR.Config.ListViews
Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.Security

Partial Public Class frmStock
    Inherits Classes.DpiAwareForm
    Implements MessageBus.IMessageBusSubscriber

#Region "Module Level Variables"

#Region "Listview"

#End Region

#Region "Sorting"

#End Region

#Region "Filtering"


#Region "Category Display"

#End Region

#End Region

#End Region

#Region "Listview - Sub and Functions"

    ''' <summary>
    ''' Works out a node's depth by comparing its parent's text, and its grandparent's text, with
    ''' the text of root node tvItemTypes.Nodes(0). A category under root "All" gives 1, and a
    ''' subcategory under that category gives 2. Nothing, the root itself, and anything else give 0.
    ''' The callers rely on 0 to mean "not a category or subcategory".
    ''' </summary>
    Private Function GetNodeLevel(Node As TreeNode) As Integer
        If Node Is Nothing Then Return 0
        If Node.Parent Is Nothing Then Return 0
        If Node.Parent.Text = tvItemTypes.Nodes(0).Text Then Return 1
        If Node.Parent.Parent.Text = tvItemTypes.Nodes(0).Text Then Return 2
        Return 0
    End Function

#Region "Sorting"

    ''' <summary>
    ''' When assemblies are enabled, column 0 is not sortable, so its clicks are ignored.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        If _assembliesEnabled And e.Column = 0 Then
            Exit Sub
        End If
        ' Flips the direction on each click: Desc becomes Asc, and anything else becomes Desc.
        ' Because of this, a column that was just sorted Desc sorts Asc on the next click.
        If Me.SortDirection = SortDirections.sdDesc Then
            Me.SortDirection = SortDirections.sdAsc
        Else
            Me.SortDirection = SortDirections.sdDesc
        End If
        ' The sort key comes from the column's Tag, not its index, so reordering the columns does
        ' not change what is sorted.
        Me.SortColumn = ListView1.Columns(e.Column).Tag
        ResetListView()
    End Sub

#End Region

    ''' <summary>
    ''' Packs every selected product into an ArrayList of strings for a drag onto the category tree.
    ''' tvItemTypes_DragDrop splits these strings back apart.
    ''' </summary>
    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles ListView1.ItemDrag
        'Create a data object to store the data that is being dragged.
        Dim TransferData As New ArrayList

        For Each Item As Integer In ListView1.SelectedIndices
            ' In virtual mode the items live in ListviewCache, keyed by list index, and their Tag
            ' carries the ProductInfo.
            Dim ProdData As ProductInfo = ListviewCache(Item).Tag
            Dim IsAssembly As Object = IIf(ProdData.IsAssembly, "IsAssembly", "")
            ' Builds, for example, "Stock:42:IsAssembly" for an assembly and "Stock:42:" for a
            ' plain product. The drop handler splits on ":" and uses the second part as the stock
            ' id.
            TransferData.Add(String.Format("Stock:{0}:{1}", ProdData.StockId, IsAssembly))
        Next
        'Begin the drag-and-drop operation by calling DoDragDrop.
        ListView1.DoDragDrop(TransferData, DragDropEffects.Copy)
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            ' Editing needs the ALLOW_STOCK_EDIT permission; without it the user gets an
            ' explanation and no form opens.
            If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then
                MessageBox.Show("You do not have permission to edit products." & vbNewLine & vbNewLine & "You can add this permission from the 'Security->Manage Users' main menu in Pelviria. Edit the user and give them the 'User is allowed to create/edit/delete stock items' permission.", "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No product selected")
                Exit Sub
            End If
            ' Only the first selected index is remembered and opened. A double-click never starts
            ' the bulk editor, unlike EditStockItem.
            Me._SelectedItem = ListView1.SelectedIndices(0)
            ' The category and subcategory arguments are 0 because an existing product already has
            ' its own.
            ShowProductEditForm(CType(ListviewCache(ListView1.SelectedIndices(0)).Tag, ProductInfo).StockId, FormCreateReasons.fcrEdit, False, 0, 0, Me, False, False)

        Catch ex As Exception
            MessageBox.Show("Error opening product." & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the discontinued checkbox into _ViewDiscontinued and rebuilds the list in both
    ''' branches, so the list always matches the checkbox.
    ''' </summary>
    Private Sub Discontinued()
        If cbShowDiscontinued.Checked Then
            _ViewDiscontinued = True
            ResetListView()
        Else
            _ViewDiscontinued = False
            ResetListView()
        End If
    End Sub

    Private Sub ShowOnlyInStock()
        ' Same pattern as Discontinued: the checkbox state becomes the in-stock filter, then the
        ' list is rebuilt.
        _ShowInStockOnly = cbShowInStock.Checked
        ResetListView()
    End Sub

    'treeview
    Private Sub DeleteTreeNode()
        ' Only category (level 1) and subcategory (level 2) nodes can be deleted. The root and a
        ' missing selection fall through both branches and do nothing.
        If GetNodeLevel(tvItemTypes.SelectedNode) = 1 Then
            If MessageBox.Show("Do you really want to delete the category """ & tvItemTypes.SelectedNode.Text & """?", "Confirm Delete Category", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' LastNode is Nothing for a category with no subcategories, which GetNodeLevel reports
            ' as 0. A category with at least one subcategory has a level-2 LastNode, so it is
            ' refused here rather than deleted.
            If GetNodeLevel(tvItemTypes.SelectedNode.LastNode) = 0 Then
                Try
                    ' The node's Tag is the category id. The database row goes first, then the
                    ' history entry, and the node is removed only if neither throws.
                    Products.Categories.Delete(tvItemTypes.SelectedNode.Tag, Nothing)
                    Global.IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Deleted product category '" & tvItemTypes.SelectedNode.Text & "'", Global.IXTETOR.History.HistoryEventType.htInformation, tvItemTypes.SelectedNode.Tag, 0, Nothing)
                    tvItemTypes.SelectedNode.Remove()
                Catch ex As Exception
                    MessageBox.Show("Could not delete product category """ & tvItemTypes.SelectedNode.Text & """", "Error Deleting Product Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Else
                MessageBox.Show("Could not delete product category """ & tvItemTypes.SelectedNode.Text & """ as it contains items", "Delete Product Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        If GetNodeLevel(tvItemTypes.SelectedNode) = 2 Then
            If MessageBox.Show("Do you really want to delete the subcategory """ & tvItemTypes.SelectedNode.Text & """?", "Confirm Delete Subcategory", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Try
                Products.Categories.Subcategories.Delete(tvItemTypes.SelectedNode.Tag, Nothing)
                ' Subcategory history entries pass 0 for the category and the subcategory id in
                ' the last argument, the reverse of the category case above.
                Global.IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Deleted product subcategory '" & tvItemTypes.SelectedNode.Text & "'", Global.IXTETOR.History.HistoryEventType.htInformation, 0, tvItemTypes.SelectedNode.Tag)
                tvItemTypes.SelectedNode.Remove()
            Catch ex As Exception
                ' Any failure of the subcategory delete is reported to the user as the subcategory
                ' containing items.
                MessageBox.Show("Could not delete product subcategory """ & tvItemTypes.SelectedNode.Text & """ as it contains items", "Error Deleting Product Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub RenameTreeNode()
        If tvItemTypes.SelectedNode IsNot Nothing Then
            ' Renaming is in-place label editing, so nothing happens unless the tree has LabelEdit
            ' switched on.
            If tvItemTypes.LabelEdit = True Then
                tvItemTypes.SelectedNode.BeginEdit()
            End If
        End If
    End Sub

    Private Sub AddNewItemType()
        ' The dialogue creates the category and hands back its name and id. Only OK adds a node,
        ' and the id goes into Tag for later deletes and drops.
        Dim AddDialogue As New frmAddNewItemTypeDialogue
        If AddDialogue.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim NewNode As New TreeNode
            NewNode.Text = AddDialogue.NewItemTypeName
            NewNode.Tag = AddDialogue.NewItemTypeId
            ' New categories always go directly under the single root node.
            tvItemTypes.Nodes(0).Nodes.Add(NewNode)
        End If
        AddDialogue.Dispose()
    End Sub

    Private Sub AddNewItemSubType()
        ' GetNodeLevel returns 0 for Nothing, so the level test alone also rejects a missing
        ' selection; only a category node can receive a subcategory.
        If tvItemTypes.SelectedNode Is Nothing Or GetNodeLevel(tvItemTypes.SelectedNode) <> 1 Then
            Exit Sub
        End If
        Dim AddDialogue As New frmAddNewSubItemTypeDialogue
        ' The dialogue is told which category it is adding to, using the selected node's id and
        ' text.
        AddDialogue.ParentTypeId = tvItemTypes.SelectedNode.Tag
        AddDialogue.ParentTypeName = tvItemTypes.SelectedNode.Text
        If AddDialogue.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim NewNode As New TreeNode
            NewNode.Text = AddDialogue.NewSubItemTypeName
            NewNode.Tag = AddDialogue.NewSubItemTypeId
            ' The returned subcategory becomes a child of the selected category node, with its id
            ' in Tag.
            tvItemTypes.SelectedNode.Nodes.Add(NewNode)
        End If
        AddDialogue.Dispose()
    End Sub

    'listview
    Private Sub NewStockItem()
        Try
            If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then
                MessageBox.Show("You do not have permission to edit products." & vbNewLine & vbNewLine, "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Before any product can be created, the database must hold at least one category,
            ' subcategory, manufacturer and supplier.
            Dim ManufacturerCount As Integer = Manufacturers.Count(Nothing)
            Dim SupplierCount As Integer = Suppliers.Count(Nothing)
            ' If any of the four counts is zero, the first-time helper opens with a flag per
            ' missing kind and no product form follows. For example, with no suppliers only
            ' SuppliersEntered is False.
            If Products.Categories.Count(Nothing) = 0 OrElse ManufacturerCount = 0 OrElse Products.Categories.Subcategories.Count(Nothing) = 0 OrElse SupplierCount = 0 Then
                Dim newAddDialogue As New frmFirstTimeUserHelper
                newAddDialogue.ManufacturersEntered = (ManufacturerCount > 0)
                newAddDialogue.SuppliersEntered = (SupplierCount > 0)
                newAddDialogue.ProductCategoriesEntered = (Products.Categories.Count(Nothing) > 0)
                newAddDialogue.ProductSubCategoriesEntered = (Products.Categories.Subcategories.Count(Nothing) > 0)
                newAddDialogue.FormCreateReason = frmFirstTimeUserHelper.FormCreateReasons.fcrAddProducts
                newAddDialogue.ShowDialog()
                newAddDialogue.Dispose()
                Exit Sub
            End If
            ' Until gProductsPresent is set, the user must first confirm the starting SKU number.
            ' Cancelling stops the new product, and OK sets the flag so the dialogue is not shown
            ' again.
            If Not Globals.gProductsPresent Then
                Dim ChangeSKUForm As New frmChangeSKUNumber
                ChangeSKUForm.CreateReason = frmChangeSKUNumber.CreateReasons.fcrFirst
                If ChangeSKUForm.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    ChangeSKUForm.Dispose()
                    Exit Sub
                End If
                ChangeSKUForm.Dispose()
                Globals.gProductsPresent = True
            End If
            Dim SelectedNode As TreeNode = Nothing

            ' A root selection counts as no selection, so the category choice falls back to the
            ' steps below.
            If GetNodeLevel(tvItemTypes.SelectedNode) = 0 Then
                tvItemTypes.SelectedNode = Nothing
            End If

            ' The category context comes from, in order: the current tree selection; the node
            ' remembered by tvItemTypes_LostFocus; or the first category, but only if it has
            ' subcategories.
            If tvItemTypes.SelectedNode IsNot Nothing Then
                SelectedNode = tvItemTypes.SelectedNode
            Else
                If Me._TreeViewSelectedNode IsNot Nothing Then
                    SelectedNode = Me._TreeViewSelectedNode
                Else
                    If Me.tvItemTypes.Nodes(0).Nodes.Count > 0 Then
                        If Me.tvItemTypes.Nodes(0).Nodes(0).Nodes.Count > 0 Then
                            SelectedNode = Me.tvItemTypes.Nodes(0).Nodes(0)
                        End If
                    End If
                End If
            End If

            ' A category with no subcategories cannot hold products, so creating one from it is
            ' refused.
            If GetNodeLevel(SelectedNode) = 1 AndAlso SelectedNode.Nodes.Count < 1 Then
                MessageBox.Show("Product subcategory is required to add a new product.", "No Product Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim StockCat As Integer
            Dim StockSubcat As Integer
            ' Turns the chosen node into ids. For a subcategory node with Tag 7 under a category
            ' with Tag 3, this gives StockCat 3 and StockSubcat 7. A category node gives only
            ' StockCat, and level 0 gives 0 for both.
            If GetNodeLevel(SelectedNode) = 0 Then
                StockCat = 0
                StockSubcat = 0
            End If
            If GetNodeLevel(SelectedNode) = 1 Then
                StockCat = SelectedNode.Tag
            End If
            If GetNodeLevel(SelectedNode) = 2 Then
                StockSubcat = SelectedNode.Tag
                StockCat = SelectedNode.Parent.Tag
            End If
            ' The ids are only passed on when the tree still has a live selection. A node found
            ' through the fallbacks affects only the subcategory check above, and the form opens
            ' with 0, 0.
            If tvItemTypes.SelectedNode Is Nothing Then
                ShowProductEditForm(0, FormCreateReasons.fcrNew, False, 0, 0, Me, False, False)
            Else
                ShowProductEditForm(0, FormCreateReasons.fcrNew, False, StockCat, StockSubcat, Me, False, False)
            End If
        Catch ex As Exception
            MessageBox.Show("Error creating new product." & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub EditStockItem()

        ' Same permission gate as the double-click handler, with the same guidance text.
        If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then
            MessageBox.Show("You do not have permission to edit products." & vbNewLine & vbNewLine & "You can add this permission from the 'Security->Manage Users' main menu in Pelviria. Edit the user and give them the 'User is allowed to create/edit/delete stock items' permission.", "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show("No product selected")
            Exit Sub
        End If
        ' With more than one product selected, the products go to the bulk editor instead of the
        ' single product form.
        If ListView1.SelectedIndices.Count > 1 Then
            Dim Form As New frmProductBulkEditor

            For i As Integer = 0 To ListView1.SelectedIndices.Count - 1
                Dim LvItem As ListViewItem = Nothing
                ' A selected index may not be in ListviewCache, for example after the cache window
                ' moved. Only the stock id is taken from each item.
                If ListviewCache IsNot Nothing AndAlso ListviewCache.TryGetValue(ListView1.SelectedIndices(i), LvItem) Then
                    Form.AddProduct(CType(ListviewCache(ListView1.SelectedIndices(i)).Tag, ProductInfo).StockId)
                Else
                    ' Cache is no longer present, create dummy item, as the list view appears to be using the dummy at the moment.
                    ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(ListView1.SelectedIndices(i), ListView1.SelectedIndices(i)))
                    If Not ListviewCache.TryGetValue(ListView1.SelectedIndices(i), LvItem) Then
                        LvItem = GetDummyListViewItem(ListView1.SelectedIndices(i))
                    End If
                    Form.AddProduct(CType(LvItem.Tag, ProductInfo).StockId)
                End If
            Next

            Form.FormCreateReason = frmProductBulkEditor.BulkEditFormCreateReasons.befcrEditProducts

            Form.ShowDialog()
            Form.Dispose()
        Else
            Dim LvItem As ListViewItem = Nothing
            ' The single-item path uses the same fallback: cached item, then a one-index cache
            ' fill, then the dummy item.
            If ListviewCache Is Nothing OrElse Not ListviewCache.TryGetValue(ListView1.SelectedIndices(0), LvItem) Then
                ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(ListView1.SelectedIndices(0), ListView1.SelectedIndices(0)))
                If Not ListviewCache.TryGetValue(ListView1.SelectedIndices(0), LvItem) Then
                    LvItem = GetDummyListViewItem(ListView1.SelectedIndices(0))
                End If
            End If
            ShowProductEditForm(CType(LvItem.Tag, ProductInfo).StockId, FormCreateReasons.fcrEdit, False, 0, 0, Me, False, False)
        End If

    End Sub

#End Region

#Region "Treeview Subs and Functions"

    ''' <summary>
    ''' Tree context-menu items; each forwards to the shared routine that the menu bar and toolbar
    ''' also use.
    ''' </summary>
    Private Sub tsTvMenuItem_NewItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTvMenuItem_NewItem.Click
        AddNewItemType()
    End Sub

    Private Sub tsTvMenuItem_NewSubItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTvMenuItem_NewSubItem.Click
        AddNewItemSubType()
    End Sub

    Private Sub tsTvMenuItem_Rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTvMenuItem_Rename.Click
        RenameTreeNode()
    End Sub

    Private Sub tsTvMenuItem_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTvMenuItem_Delete.Click
        DeleteTreeNode()
    End Sub

#End Region

    'menu items

#Region "Listview Menu Subs and Functions"

    'listview

    Private Sub tsLvMenuItem_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsLvMenuItem_New.Click
        NewStockItem()
    End Sub

    Private Sub tsLvMenuItem_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsLvMenuItem_Edit.Click
        EditStockItem()
    End Sub

#End Region

#Region "Treeview Menu Subs and Functions"
    '-----------------------------------------------------------------
    'treeview

    Private Sub tvItemTypes_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvItemTypes.MouseDown
        ' A right click does not select a node by itself, so the node under the mouse is selected
        ' first and the context menu acts on it. A click on empty space sets the selection to
        ' Nothing.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            tvItemTypes.SelectedNode = tvItemTypes.GetNodeAt(e.X, e.Y)
        End If
    End Sub

#End Region

#Region "Menu bar Subs and Functions"

    Private Sub ItemTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditItemType.Click
        RenameTreeNode()
    End Sub

    Private Sub SubItemTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddNewItemType()
    End Sub

    Private Sub SelectedItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedItemToolStripMenuItem.Click
        EditStockItem()
    End Sub

    Private Sub StockItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockItemToolStripMenuItem.Click
        NewStockItem()
    End Sub

    Private Sub ItemTypeToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNewItemType.Click
        AddNewItemType()
    End Sub

    Private Sub SubItemTypeToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNewItemSubType.Click
        AddNewItemSubType()
    End Sub

    Private Sub ShowDiscountedItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowDiscountedItemsToolStripMenuItem.Click
        ' Toggling the checkbox raises its CheckedChanged handler, which applies the filter, so
        ' the menu item and the checkbox stay in step.
        cbShowDiscontinued.Checked = Not (cbShowDiscontinued.Checked)
    End Sub

    Private Sub mnuEditItemSubType_Click(sender As Object, e As EventArgs) Handles mnuEditItemSubType.Click
        RenameTreeNode()
    End Sub

#End Region

#Region "Toolstrip Subs and Functions"

#Region "Toolstrip menu Subs and Functions"

    Private Sub tsbAddItemType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddItemType.Click
        AddNewItemType()
    End Sub

    Private Sub tsbAddItemSubType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddItemSubType.Click
        AddNewItemSubType()
    End Sub

    Private Sub tsbRenameItemType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRenameItemType.Click
        RenameTreeNode()
    End Sub

    Private Sub tsbDeleteItemType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDeleteItemType.Click
        ' Only the toolbar path gives a message for a missing selection; DeleteTreeNode itself
        ' just ignores it.
        If tvItemTypes.SelectedNode Is Nothing Then
            MessageBox.Show("No product category selected.", "No Product Category Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        DeleteTreeNode()
    End Sub

    Private Sub tsbAddNewStockItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbAddNewStockItem.Click
        NewStockItem()
    End Sub

    Private Sub tsbEditStockItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbEditStockItem.Click
        EditStockItem()
    End Sub

    ''' <summary>
    ''' Every change to the checkbox, whether from the user, the menu bar or the toolstrip label,
    ''' ends here.
    ''' </summary>
    Private Sub cbShowDiscontinued_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShowDiscontinued.CheckedChanged
        Discontinued()
    End Sub

    Private Sub tslShowDiscontinued_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslShowDiscontinued.Click
        cbShowDiscontinued.Checked = Not (cbShowDiscontinued.Checked)
    End Sub

#End Region

#Region "Listview"

    Private Sub ListView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.GotFocus
        ' While the product list has focus, the category rename, delete and edit commands are
        ' switched off. tvItemTypes_GotFocus calls ShowHideTreeviewMenus when focus returns to the
        ' tree.
        tsbDeleteItemType.Enabled = False
        tsbRenameItemType.Enabled = False
        mnuEditItemSubType.Enabled = False
        mnuEditItemType.Enabled = False
        mnuNewItemSubType.Enabled = False
    End Sub

#End Region
    '---------------------------------------------------------------------------------------
#End Region

    Private Sub tvItemTypes_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles tvItemTypes.AfterCollapse
        ' Expand and collapse are only tracked once _tvInit is set, and only for category nodes.
        ' What is stored is the root node, not the node that changed.
        If Me._tvInit AndAlso GetNodeLevel(e.Node) = 1 Then
            Me._ExpandedTreeViewNodes = Me.tvItemTypes.Nodes(0)
        End If
    End Sub

    Private Sub tvItemTypes_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles tvItemTypes.AfterExpand
        If Me._tvInit AndAlso GetNodeLevel(e.Node) = 1 Then
            Me._ExpandedTreeViewNodes = Me.tvItemTypes.Nodes(0)
        End If
    End Sub

    Private Sub tvItemTypes_LostFocus(sender As Object, e As EventArgs) Handles tvItemTypes.LostFocus
        Try
            ' Once the tree loses focus, its own highlight disappears. The selected category or
            ' subcategory is painted light grey so it stays visible, and it is remembered for
            ' NewStockItem and for restoring the colours later.
            If Me.tvItemTypes.SelectedNode IsNot Nothing AndAlso Me.tvItemTypes.SelectedNode.Parent IsNot Nothing Then
                Me.tvItemTypes.SelectedNode.BackColor = Color.LightGray
            End If
            Me._TreeViewSelectedNode = Me.tvItemTypes.SelectedNode
        Catch
            'Null ref error
        End Try

    End Sub

    Private Sub tvItemTypes_GotFocus(sender As Object, e As EventArgs) Handles tvItemTypes.GotFocus
        ' Tree focus re-enables the tree commands, then clears the grey marking from the
        ' remembered node and from its parent.
        ShowHideTreeviewMenus()

        Try
            If Me._TreeViewSelectedNode Is Nothing Then Exit Sub

            Me._TreeViewSelectedNode.BackColor = Color.White

            If Me._TreeViewSelectedNode.Parent Is Nothing Then Exit Sub

            Me._TreeViewSelectedNode.Parent.BackColor = Color.White   'In case the subcat has been selected but not had focus
        Catch
            'Null ref error
        End Try
    End Sub

    Private Sub cxtListView_Opened(sender As Object, e As EventArgs) Handles cxtListView.Opened
        ' The Edit item's caption follows the selection count, matching EditStockItem's switch to
        ' the bulk editor above one item.
        If ListView1.SelectedIndices.Count > 1 Then
            tsLvMenuItem_Edit.Text = "&Edit Multiple Products..."
        Else
            tsLvMenuItem_Edit.Text = "&Edit Product..."
        End If
    End Sub

    Private Sub cxtListView_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cxtListView.Opening
        If ListView1.SelectedIndices.Count > 0 Then
            ' With _lvinit off, setting Checked below does not make
            ' tsLvMenuItem_Publish_CheckedChanged publish anything. The menu only shows the first
            ' selected product's status, and _lvinit is turned back on afterwards.
            _lvinit = False       ' avoid wasted effect of first click
            Dim SelectedItem As Integer = ListView1.SelectedIndices(0)
            tsLvMenuItem_Publish.Checked = TrackedPublishingStatus(CType(ListviewCache(SelectedItem).Tag, ProductInfo).StockId, 0, Products.Published(CType(ListviewCache(SelectedItem).Tag, ProductInfo).StockId, Nothing))
            _lvinit = True
        Else
            tsLvMenuItem_Publish.Checked = False
        End If
    End Sub

    Private Sub tsTvMenuItem_MarginMarkup_Click(sender As Object, e As EventArgs) Handles tsTvMenuItem_MarginMarkup.Click
        Dim Form As New frmMarginMarkupChanger
        ' A category gets ctCategory and its own name. A subcategory gets ctSubcategory and a
        ' combined name such as "Widgets - Bolts". Any other selection leaves the form's defaults,
        ' and the list is rebuilt only when the user confirms with OK.
        If GetNodeLevel(tvItemTypes.SelectedNode) <> 0 AndAlso GetNodeLevel(tvItemTypes.SelectedNode) = 1 Then
            Form.CategoryType = frmMarginMarkupChanger.CategoryTypes.ctCategory
            Form.CategoryId = tvItemTypes.SelectedNode.Tag
            Form.CategoryName = tvItemTypes.SelectedNode.Text
        ElseIf GetNodeLevel(tvItemTypes.SelectedNode) = 2 Then
            Form.CategoryType = frmMarginMarkupChanger.CategoryTypes.ctSubcategory
            Form.CategoryId = tvItemTypes.SelectedNode.Tag
            Form.CategoryName = tvItemTypes.SelectedNode.Parent.Text & " - " & tvItemTypes.SelectedNode.Text
        End If
        If Form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ResetListView()
        End If
        Form.Dispose()
    End Sub


    Private Sub tsLvMenuItem_Publish_CheckedChanged(sender As Object, e As EventArgs) Handles tsLvMenuItem_Publish.CheckedChanged
        Try
            ' With nothing selected there is nothing to publish, so the handler leaves before the
            ' wait cursor is set; the Finally block resets the cursor on every other path.
            If ListView1.SelectedIndices.Count = 0 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' Publishing only happens while _lvinit is set. This skips the programmatic Checked
            ' change made when the context menu opens.
            If Me._lvinit Then
                For Each SelectedItem As Integer In ListView1.SelectedIndices
                    ' Checked converts to -1 for True and 0 for False, so direction is 1 when
                    ' publishing and 0 when unpublishing.
                    Dim direction As Integer = tsLvMenuItem_Publish.Checked * -1
                    Dim category As PublishRecord = PublishedList(DirectCast(ListviewCache(SelectedItem).Tag, ProductInfo).Subcategory)
                    ' The subcategory's published count changes only when the product's status
                    ' actually changes. Publishing an unpublished product adds 1, unpublishing
                    ' subtracts 1, and re-applying the same status changes nothing.
                    If DirectCast(ListviewCache(SelectedItem).Tag, ProductInfo).Published <> (direction <> 0) Then
                        category.PublishedCount -= IIf(direction <> 0, -1, 1)
                    End If
                    PublishProduct(DirectCast(ListviewCache(SelectedItem).Tag, ProductInfo).StockId, (If(direction <> 0, True, False)))
                    ' The cached row's "IsPublished" cell, when that column exists, is updated and
                    ' only its bounds are repainted, so the list does not need rebuilding.
                    If ListviewCache(SelectedItem).SubItems.ContainsKey("IsPublished") Then
                        ListviewCache(SelectedItem).SubItems("IsPublished").Text = CStr(IIf(direction <> 0, "Yes", "No"))
                        ListView1.Invalidate(ListviewCache(SelectedItem).SubItems("IsPublished").Bounds)
                    End If

                    ' The cached ProductInfo gets the new status, keeping later comparisons above
                    ' and the list in step with the database.
                    DirectCast(ListviewCache(SelectedItem).Tag, ProductInfo).Published = IIf(direction > 0, True, False)

                Next

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub tvItemTypes_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles tvItemTypes.BeforeSelect
        Try
            ' Before selection moves, the previously remembered node and its parent lose the grey
            ' marking added when focus left the tree.
            If Me._TreeViewSelectedNode IsNot Nothing Then
                Me._TreeViewSelectedNode.BackColor = Color.White
                If Me._TreeViewSelectedNode.Parent IsNot Nothing Then
                    Me._TreeViewSelectedNode.Parent.BackColor = Color.White
                End If
            End If
        Catch
            'Null ref error
        End Try
    End Sub

#Region "Treeview Drag and Drop (of items)"

    Private Sub tvItemTypes_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvItemTypes.DragDrop
        Try
            ' The drop highlight is removed first, so it also disappears when the user answers No
            ' or an error occurs.
            ClearNodeDragColouring()

            Dim ScreenPoint As New System.Drawing.Point(e.X, e.Y)
            ' Drag event coordinates are in screen space and must be converted to tree client
            ' space before hit-testing a node.
            Dim ClientPoint As Drawing.Point = CType(sender, TreeView).PointToClient(ScreenPoint)
            Dim DestinationNode As TreeNode = CType(sender, TreeView).GetNodeAt(ClientPoint)



            ' The drop only takes place on a node that tvItemTypes_DragOver allowed, which is a
            ' subcategory, so DestinationNode.Tag is a subcategory id.
            If MessageBox.Show("Are you sure you want to change the subcategory of the selected products to '" & DestinationNode.Text & "'?", "Change Subcategory", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            If e.Data.GetDataPresent("System.Collections.ArrayList", False) Then
                Dim TransferData As ArrayList = CType(e.Data.GetData("System.Collections.ArrayList"), ArrayList)
                For Each DataItem As String In TransferData
                    ' Each string looks like "Stock:42:IsAssembly" or "Stock:42:". The first part
                    ' marks a product, and the second is the stock id moved into the target
                    ' subcategory.
                    Dim DataItemArgs() As String = Split(DataItem, ":")
                    If DataItemArgs(0) = "Stock" Then
                        Products.UpdateSubcategory(DataItemArgs(1), DestinationNode.Tag, Nothing)
                    End If
                Next
                ' One rebuild after all products are moved, not one per product.
                ResetListView()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub tvItemTypes_DragOver(sender As Object, e As DragEventArgs) Handles tvItemTypes.DragOver
        Try
            'Determine whether the mouse is over a treeview or not
            Dim ScreenPoint As New System.Drawing.Point(e.X, e.Y)
            Dim ClientPoint As Drawing.Point = CType(sender, TreeView).PointToClient(ScreenPoint)
            Dim DestinationNode As TreeNode = CType(sender, TreeView).GetNodeAt(ClientPoint)

            ' Drops are allowed only on subcategory nodes. WinForms does not raise DragDrop where
            ' Effect is None, so the category, the root and empty space all reject the drop.
            If DestinationNode IsNot Nothing Then
                'Over a node. Only allow drop onto lowest level categories (children of children).
                If GetNodeLevel(DestinationNode) = 2 Then
                    'Over a valid drop-target. Allow drop, but colour the background to show mouse is over a valid part of the treeview
                    'We have to do this manually as we are dragging from the listview, not the treeview, and the inbuilt highlighting does not work across different controls.
                    e.Effect = DragDropEffects.Copy
                    ' DragOver fires repeatedly while the mouse moves. Comparing against the
                    ' highlight colour means a node is highlighted and added to ColouredNodes
                    ' once, and the previous node's highlight is cleared on the way in.
                    If DestinationNode.BackColor <> Color.FromArgb(51, 153, 255) Then
                        ClearNodeDragColouring()
                        DestinationNode.BackColor = Color.FromArgb(51, 153, 255)
                        DestinationNode.ForeColor = Color.White
                        Me.ColouredNodes.Add(DestinationNode)
                    End If
                Else
                    'Over a parent node. Do not allow drop, so no background colouring.
                    e.Effect = DragDropEffects.None
                    ' Hovering over a collapsed category hands it to timNodeExpander through
                    ' NodeToExpand. DragLeave clears both.
                    If Not DestinationNode.IsExpanded Then
                        NodeToExpand = DestinationNode
                        timNodeExpander.Enabled = True
                    End If

                End If
            Else
                e.Effect = DragDropEffects.None
            End If
            Return

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub tvItemTypes_DragLeave(sender As Object, e As EventArgs) Handles tvItemTypes.DragLeave
        ' Leaving the tree mid-drag cancels any pending node expansion and removes the drop
        ' highlight.
        Me.NodeToExpand = Nothing
        Me.timNodeExpander.Enabled = False
        ClearNodeDragColouring()
    End Sub

    Private Sub ClearNodeDragColouring()
        ' Restores the default colours of every node highlighted during a drag, then empties the
        ' list. DragOver clears before adding, so the list normally holds at most one node.
        For Each Node As TreeNode In Me.ColouredNodes
            Node.BackColor = Color.White
            Node.ForeColor = Color.Black
        Next
        Me.ColouredNodes.Clear()
    End Sub

    Private Sub tsbDeleteProducts_Click(sender As Object, e As EventArgs) Handles tsbDeleteProducts.Click
        ' Products are deleted through DeleteSelectedProducts, which works on the list's current
        ' selection.
        DeleteSelectedProducts()
    End Sub

#End Region

End Class
