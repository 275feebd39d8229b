' Builds the stock window's list view columns and its column show/hide menu from the user's saved
' column settings, and handles the category tree beside the list. CreateListViewColumns adds the
' headers and also fills MenuItemsSortedList. CreateColumnsMenu reads that list, so it must run
' after CreateListViewColumns. Clicking a menu entry saves the new visibility, reloads Columns,
' rebuilds the headers and calls ResetListView. Selecting or renaming a tree node sets the type
' and subtype filter fields or renames the category, then refreshes the list and enables menus
' according to the node's depth.
#Region "Imports"

Imports IXTETOR.Config
Imports IXTETOR.Config.ListViews
Imports IXTETOR.Products
Imports IXTETOR.Users
Imports Pelviria.Classes
Imports Pelviria.MessageBus

#End Region

Partial Public Class frmStock
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' Walks Columns in order and adds a header for each visible entry, with its width scaled by
    ''' LogicalToDeviceUnits and its Tag set to ColumnId. Each entry not skipped along the way,
    ''' visible or hidden, also gets a MenuValues record keyed by ColumnId, which CreateColumnsMenu
    ''' turns into menu items.
    ''' </summary>
    Private Sub CreateListViewColumns()
        With ListView1

            ' Clearing first lets ShowHideColumnMenu_Click call this again without doubling the
            ' headers.
            .Columns.Clear()

            ' The icon column goes in first, so it sits at index 0. Its "BomIcon" name is what
            ' ShowHideColumnMenu_Click uses to leave it out of its column count.
            If _assembliesEnabled Then
                .Columns.Add("", LogicalToDeviceUnits(AssemblyIconColumnWidth), HorizontalAlignment.Center).Name = "BomIcon"
            End If

            ' Create columns and menu entries
            For Each c As ListViewColumnData In Columns
                ' Only add VAT column if VAT payer
                If Not IsVatRegistered And c.Name = "IncVatPrice" Then Continue For

                ' Add column
                If c.ColumnVisible Then
                    ' In manual or semi-automatic stock control the StockLevel header is titled
                    ' "Stock Level", and a visible AllocFreeStock entry gets no column of its own.
                    ' In other modes every visible entry is added with its own text.
                    If (StockControlMode = IXTETOR.Config.Products.StockControlModes.scmManual Or StockControlMode = IXTETOR.Config.Products.StockControlModes.scmSemiAutomatic) Then
                        Select Case c.Name
                            Case "StockLevel"
                                ' TextAlignType is parsed without regard to case, so "right" and
                                ' "Right" both give HorizontalAlignment.Right. A name that is not
                                ' a HorizontalAlignment member makes Enum.Parse throw.
                                .Columns.Add("Stock Level", LogicalToDeviceUnits(c.ColumnWidth), DirectCast([Enum].Parse(GetType(HorizontalAlignment), c.TextAlignType, True), HorizontalAlignment)).Tag = c.ColumnId
                                Exit Select

                            ' Continue For also skips the menu record below. A visible
                            ' AllocFreeStock therefore gets no menu entry in these modes, while a
                            ' hidden one still does.
                            Case "AllocFreeStock"
                                'Added to 'StockLevel'
                                Continue For

                            Case Else
                                Dim colText = c.Text

                                ' The inc-VAT header takes the tax name. For example, TaxName
                                ' "GST" gives "Inc. GST".
                                If c.Name = "IncVatPrice" Then
                                    colText = "Inc. " & TaxName
                                End If

                                .Columns.Add(colText, LogicalToDeviceUnits(c.ColumnWidth), DirectCast([Enum].Parse(GetType(HorizontalAlignment), c.TextAlignType, True), HorizontalAlignment)).Tag = c.ColumnId

                        End Select
                    Else
                        ' Same header text and tax-name rule as the branch above, with no merging
                        ' of stock columns.
                        Dim colText = c.Text

                        If c.Name = "IncVatPrice" Then
                            colText = "Inc. " & TaxName
                        End If

                        .Columns.Add(colText, LogicalToDeviceUnits(c.ColumnWidth), DirectCast([Enum].Parse(GetType(HorizontalAlignment), c.TextAlignType, True), HorizontalAlignment)).Tag = c.ColumnId
                    End If
                End If

                ' Add to menu list
                Dim m1 As New MenuValues With {
                        .ColumnVisible = c.ColumnVisible,
                        .Name = c.Name,
                        .Text = c.Text
                    }

                ' The menu label follows the same tax-name rule as the header, so the two match.
                If c.Name = "IncVatPrice" Then
                    m1.Text = "Inc. " & TaxName
                End If

                ' An id that is already present keeps its existing record. On a later rebuild, the
                ' stored record, including its ColumnVisible, is left as it was and not replaced.
                If Not MenuItemsSortedList.ContainsKey(c.ColumnId) Then
                    MenuItemsSortedList.Add(c.ColumnId, m1)
                End If

                ' In manual or semi-automatic mode the StockLevel menu text is set to the same
                ' "Stock Level" title as its header.
                If (StockControlMode = IXTETOR.Config.Products.StockControlModes.scmManual Or StockControlMode = IXTETOR.Config.Products.StockControlModes.scmSemiAutomatic) And m1.Name = "StockLevel" Then
                    m1.Text = "Stock Level"
                End If
            Next

            ' The BomIcon column counts toward this total. When assemblies are enabled this
            ' message does not appear, even if every data column is hidden.
            If .Columns.Count = 0 Then
                MessageBox.Show("You do not have any columns visible in this Window." & vbCrLf & vbCrLf & _
                                "Right click the Window to choose which columns you want to view." & vbCrLf & vbCrLf & _
                                "Alternatively you can get an Administrator to reset your Pelviria user permissions via the 'Manage Users' Window " & _
                                "which will restore your default columns.", "No Columns Visible", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds one checkable item per MenuItemsSortedList entry, in the order of its Keys, and stores
    ''' the ColumnId in each item's Tag. Each item is enabled according to the permission tied to
    ''' its column name. Names not matched by any Case keep the default enabled state.
    ''' </summary>
    Private Sub CreateColumnsMenu()
        Try
            ' The Finally block restores the default cursor, even if a permission lookup throws
            ' partway through the loop.
            Me.Cursor = Cursors.WaitCursor

            For Each i As Integer In MenuItemsSortedList.Keys
                Dim nColumnMenuItem As ToolStripMenuItem = CType(CustomiseColumnsToolStripMenuItem.DropDownItems.Add(CType(MenuItemsSortedList(i), MenuValues).Text), ToolStripMenuItem)

                nColumnMenuItem.CheckOnClick = True
                nColumnMenuItem.Checked = CType(MenuItemsSortedList(i), MenuValues).ColumnVisible
                ' ShowHideColumnMenu_Click reads this Tag back as the ColumnId to save.
                nColumnMenuItem.Tag = i
                AddHandler nColumnMenuItem.Click, AddressOf ShowHideColumnMenu_Click

                With CType(MenuItemsSortedList(i), MenuValues)
                    Select Case .Name
                        Case "ID"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_SKU")

                        Case "OurSKU"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_OUR_SKU")

                        Case "Manufacturer"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_MANUFACTURER")

                        Case "SubType"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_SUBCATEGORY")

                        Case "Description"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_DESCRIPTION")

                        Case "Supplier"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_SUPPLIER")

                        Case "TradePrice"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_TRADE_PRICE")

                        Case "RetailPrice"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_RETAIL_PRICE")

                        Case "IncVatPrice"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_INC_VAT_PRICE")

                        Case "StockLevel"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_ON_HAND")

                        Case "WebInfoPresent"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_INFO")

                        Case "LastPricedDate"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_LAST_PRICED")

                        Case "LastStockCheckDate"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_LAST_STOCK_CHECK")

                        Case "IsPublished"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_PUBLISHED")

                        Case "AllocFreeStock"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_ALLOC_FREE")

                        Case "Category"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_CATEGORY")

                        Case "ManuSKU"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_MANUFACTURER_SKU")

                        Case "CostPrice"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_COST_PRICE")

                        Case "Comments"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_NOTES")

                        Case "MinStock"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_MIN_STOCK_LEVEL")

                        Case "SupplierSKU"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_SUPPLIER_SKU")

                        Case "EAN"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_EAN")

                        Case "RetailMargin"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_RETAIL_MARGIN")

                        Case "TradeMargin"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_TRADE_MARGIN")

                        Case "ReorderWhenLow"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_REORDER_WHEN_LOW")

                        Case "ReorderQty"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_REORDER_QTY")

                        Case "LoyaltyPoints"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_LOYALTY_POINTS")

                        Case "ShippingWeight"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_WEIGHT")

                        Case "Location"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_LOCATION")

                        Case "ConditionName"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_CONDITION")

                        Case "ConditionDescription"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_CONDITION_NOTES")

                        Case "Tags"
                            nColumnMenuItem.Enabled = Permissions.IsGranted(gCurrentUser.PelviriaUserId,"ALLOW_PRODUCTS_COLUMN_TAGS")

                    End Select
                    ' A disabled item stays in the menu with its saved tick. The tooltip explains
                    ' why it cannot be clicked.
                    If nColumnMenuItem.Enabled = False Then
                        nColumnMenuItem.ToolTipText = "You do not have permission to view this column."
                    End If
                End With
            Next

        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' The new items were appended, so this removes the item that was first before the loop
        ' ran. If the drop-down started empty, it removes the first new item instead. This line
        ' runs outside the Try.
        CustomiseColumnsToolStripMenuItem.DropDownItems.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' Handles a click on a column menu item. It saves the new visibility for that ColumnId,
    ''' reloads Columns for list 1, clears the headers and rows, rebuilds the headers and then
    ''' refills through ResetListView. For example, with BomIcon plus one data column, the count is
    ''' 2 - 1 = 1, so unticking is refused.
    ''' </summary>
    Sub ShowHideColumnMenu_Click(sender As Object, e As EventArgs)
        ' Show or hide the clicked column and save the change
        Try

            ' CheckOnClick has already flipped Checked before Click fires, so an unchecked sender
            ' means the user is hiding a column. The BomIcon column, present when assemblies are
            ' enabled, is left out of the count.
            If ListView1.Columns.Count - If(ListView1.Columns.ContainsKey("BomIcon"), 1, 0) = 1 AndAlso (Not CType(sender, ToolStripMenuItem).Checked) Then
                MessageBox.Show("There must be at least one column in the products window.", "Cannot Hide Column", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Putting the tick back keeps the menu in line with the column that is still
                ' shown. Nothing has been saved at this point.
                CType(sender, ToolStripMenuItem).Checked = True
                Exit Sub
            End If

            ' The setting is saved before ListColumns is called, so the reload returns the changed
            ' visibility.
            ListViews.UpdateColumnVisible(gCurrentUser.PelviriaUserId, CInt(CType(sender, ToolStripMenuItem).Tag), CType(sender, ToolStripMenuItem).Checked)

            'Create the new List View
            Columns = ListViews.ListColumns(gCurrentUser.PelviriaUserId, 1)

            ' Clear the listview columns and items
            ListView1.Columns.Clear()
            ' The rows are cleared too, because their subitems follow the old column layout.
            ListView1.Items.Clear()

            ' The headers must exist before ResetListView refills the rows against them.
            CreateListViewColumns()
            ResetListView()

        Catch ex As Exception
            ' Any failure is shown as its bare message. If it happens after UpdateColumnVisible,
            ' the saved setting may already have changed while the list view was not rebuilt.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a running tally per SubTypeId of how many records were seen and how many were
    ''' published. For example, calls with (5, True), (5, False) and (5, True) leave TotalCount 3
    ''' and PublishedCount 2 for id 5. The first call for an id creates its record.
    ''' </summary>
    Private Sub UpdatePublishedList(SubTypeId As Integer, Published As Boolean)
        If PublishedList.ContainsKey(SubTypeId) Then
            Dim thisPublishCount As PublishRecord = CType(PublishedList(SubTypeId), PublishRecord)
            thisPublishCount.TotalCount += 1
            If Published Then thisPublishCount.PublishedCount += 1
        Else
            Dim thisPublishCount As New PublishRecord
            thisPublishCount.TotalCount = 1
            If Published Then
                thisPublishCount.PublishedCount = 1
            Else
                thisPublishCount.PublishedCount = 0
            End If
            PublishedList.Add(SubTypeId, thisPublishCount)
        End If
    End Sub

    ''' <summary>
    ''' Commits a tree label edit as a category rename (depth 1) or a subcategory rename (depth 2),
    ''' and logs a history event for each. The depth is read from SelectedNode, while the id comes
    ''' from e.Node.Tag. Any exception from the rename or the log is reported as the name already
    ''' existing, and the edit is cancelled.
    ''' </summary>
    Private Sub tvItemTypes_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvItemTypes.AfterLabelEdit
        'editing item types or subtypes

        If e.Label Is Nothing Then
            ' WinForms passes a Nothing label when the user leaves the edit without changing the
            ' text, so there is nothing to save.
            e.CancelEdit = True
            Exit Sub
        End If

        ' Whitespace-only names are rejected as well as empty ones, because of the Trim.
        If e.Label.Trim = "" Then
            MessageBox.Show("All Types and Subtypes must have values.", "Type & Subtype Naming", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.CancelEdit = True
            Exit Sub
        End If

        If GetNodeLevel(tvItemTypes.SelectedNode) = 1 Then 'editing item type
            Try
                ' The node's Tag holds the category id that the rename applies to.
                Global.IXTETOR.Products.Categories.Rename(CInt(e.Node.Tag), e.Label)
                IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Renamed product category to '" & e.Label & "'", Global.IXTETOR.History.HistoryEventType.htInformation, CType(tvItemTypes.SelectedNode.Tag, Integer?))
            Catch ex As Exception
                ' Cancelling here keeps the node's old text, so the tree does not show a name that
                ' was not saved.
                e.CancelEdit = True
                e.Node.EndEdit(True)
                MessageBox.Show("Could not rename product category to """ & e.Label & """ - category already exists", "Rename Product Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' Ends the edit and keeps the new label now that the rename and its history entry have
            ' succeeded.
            e.Node.EndEdit(False)
        End If

        If GetNodeLevel(tvItemTypes.SelectedNode) = 2 Then 'editing subtype
            Try
                IXTETOR.Products.Categories.Subcategories.Rename(CInt(e.Node.Tag), e.Label)
                ' The subcategory event passes 0 in the category slot and the node's Tag as the
                ' subcategory id.
                IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Renamed product subcategory to '" & e.Label & "'", Global.IXTETOR.History.HistoryEventType.htInformation, 0, tvItemTypes.SelectedNode.Tag)
            Catch ex As Exception
                e.CancelEdit = True
                e.Node.EndEdit(True)
                MessageBox.Show("Could not rename product subcategory to """ & e.Label & """ - subcategory already exists", "Rename Item Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            e.Node.EndEdit(False)
        End If
        ' Refreshes the list after a successful edit. An edit at depth 0 changes nothing but still
        ' reaches this refresh.
        ResetListView()
    End Sub

    ''' <summary>
    ''' Ignores selections until _initialised is set, so the tree can be filled at startup without
    ''' refreshing the list.
    ''' </summary>
    Private Sub tvItemTypes_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvItemTypes.AfterSelect
        Console.WriteLine("-- tvItemTypes_AfterSelect() --")
        If Not _initialised Then Exit Sub

        ' At the root node, both filters become "%" and renaming is turned off.
        ' _TreeViewSelectedNode is left unchanged at this depth.
        If GetNodeLevel(tvItemTypes.SelectedNode) = 0 Then
            _TypeFilter = "%"
            _SubTypeFilter = "%"
            tvItemTypes.LabelEdit = False
            tsTvMenuItem_MarginMarkup.Enabled = False
            ResetListView()
        End If

        ' At a category node, the type filter takes the node's Tag and the subtype filter becomes
        ' "%".
        If GetNodeLevel(tvItemTypes.SelectedNode) = 1 Then
            _TypeFilter = e.Node.Tag
            _SubTypeFilter = "%"
            tvItemTypes.LabelEdit = True
            tsTvMenuItem_MarginMarkup.Enabled = True
            _TreeViewSelectedNode = tvItemTypes.SelectedNode()
            ResetListView()
        End If

        ' At a subcategory node, only the subtype filter takes the node's Tag, and the type filter
        ' goes back to "%".
        If GetNodeLevel(tvItemTypes.SelectedNode) = 2 Then
            _TypeFilter = "%"
            _SubTypeFilter = e.Node.Tag
            tvItemTypes.LabelEdit = True
            tsTvMenuItem_MarginMarkup.Enabled = True
            _TreeViewSelectedNode = tvItemTypes.SelectedNode()
            ResetListView()
        End If

        ' Runs after every selection that passes the _initialised check, so the toolbar and menus
        ' follow the new depth.
        ShowHideTreeviewMenus()
    End Sub

    '=== UTILITIES =======================================================================
    Private Sub ShowHideTreeviewMenus()
        ' Enables commands by depth. At the root, only adding a type is allowed. At a category,
        ' adding a subtype, renaming and deleting are allowed. At a subcategory, renaming and
        ' deleting are allowed. In every branch, adding a type stays enabled in the main menu and
        ' on the toolbar, and _tvInit ends True.
        If GetNodeLevel(tvItemTypes.SelectedNode) = 0 Then
            tsTvMenuItem_NewItem.Enabled = True
            tsTvMenuItem_NewSubItem.Enabled = False
            tsTvMenuItem_Rename.Enabled = False
            tsTvMenuItem_Delete.Enabled = False
            _tvInit = False
            _tvInit = True
            'By default...
            mnuNewItemType.Enabled = True
            mnuNewItemSubType.Enabled = False
            mnuEditItemType.Enabled = False
            mnuEditItemSubType.Enabled = False

            tsbAddItemType.Enabled = True
            tsbAddItemSubType.Enabled = False
            tsbRenameItemType.Enabled = False
            tsbDeleteItemType.Enabled = False

        End If

        If GetNodeLevel(tvItemTypes.SelectedNode) = 1 Then
            tsTvMenuItem_NewItem.Enabled = False
            tsTvMenuItem_NewSubItem.Enabled = True
            tsTvMenuItem_Rename.Enabled = True
            tsTvMenuItem_Delete.Enabled = True
            _tvInit = False
            _tvInit = True
            'By default...
            mnuNewItemType.Enabled = True
            mnuNewItemSubType.Enabled = True
            mnuEditItemType.Enabled = True
            mnuEditItemSubType.Enabled = False

            tsbAddItemType.Enabled = True
            tsbAddItemSubType.Enabled = True
            tsbRenameItemType.Enabled = True
            tsbDeleteItemType.Enabled = True

        End If

        If GetNodeLevel(tvItemTypes.SelectedNode) = 2 Then
            tsTvMenuItem_NewItem.Enabled = False
            tsTvMenuItem_NewSubItem.Enabled = False
            tsTvMenuItem_Rename.Enabled = True
            tsTvMenuItem_Delete.Enabled = True
            _tvInit = False
            _tvInit = True
            'By default...
            mnuNewItemType.Enabled = True
            mnuNewItemSubType.Enabled = False
            mnuEditItemType.Enabled = False
            mnuEditItemSubType.Enabled = True

            tsbAddItemType.Enabled = True
            tsbAddItemSubType.Enabled = False
            tsbRenameItemType.Enabled = True
            tsbDeleteItemType.Enabled = True

        End If

    End Sub

End Class
