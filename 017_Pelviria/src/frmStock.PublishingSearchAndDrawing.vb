' Handles the stock form's product list actions: deleting and copying selected products, running
' searches, saving column order and width per user, loading category subcategories into the tree,
' showing history reports, filling print menus, owner-drawing the list, and rescaling for DPI
' changes. Most actions finish by calling ResetListView to reload the list. Selected rows are
' turned into products through ListviewCache(index).Tag, which holds a ProductInfo. Publishing
' changes are not written straight away: PublishProduct and PublishItemType add records to the
' shared PublishingTracker, and TrackedPublishingStatus reports the staged value over the stored
' one. btnPublishProducts_Click writes the records and btnDiscardPublishingChanges_Click drops
' them; both end with the tracker set to Nothing and the panel hidden.
Imports System.Reflection
Imports System.Security
Imports IXTETOR.db
Imports IXTETOR.DAL.Interfaces
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.ViewModels
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Pelviria.Shared
Imports Pelviria.Shared.View
Imports Unity

Partial Public Class frmStock
    Inherits Pelviria.Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber


#Region "Product Deletion"
    ''' <summary>
    ''' The checks run in a fixed order before any data changes: permission first, then a non-empty
    ''' selection, then the user's confirmation. Each selected product is deleted inside its own
    ''' Try, so one failure does not stop the others. Afterwards the list is reloaded and the
    ''' selection is cleared, whatever happened to individual rows.
    ''' </summary>
    Private Sub DeleteSelectedProducts()
        Dim DeletionErrors As ArrayList

        Try
            If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then
                MessageBox.Show("You do not have permission to edit products." & vbNewLine & vbNewLine, "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No products selected")
                Exit Sub
            End If

            If MessageBox.Show("Are you sure you want to delete the selected products?", "Delete Products", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            ' UseWaitCursor is application-wide, so it is switched off in the Finally block rather
            ' than at the end of the Try.
            Application.UseWaitCursor = True

            DeletionErrors = New ArrayList

            For Each index As Integer In ListView1.SelectedIndices
                Try
                    ' A stock level above zero throws inside the per-item Try. The catch below
                    ' then records the product in the same error list used for failed deletes, so
                    ' in-stock products are reported rather than deleted.
                    If IXTETOR.Products.StockLevel(CType(Me.ListviewCache(index).Tag, ProductInfo).StockId, Nothing) > 0 Then
                        Throw New Exception("Cannot delete a product that is in stock.")
                    End If
                    ' IProductsDynamic is resolved from the container once for each product,
                    ' inside the loop.
                    IoC.Container.Resolve(Of IProductsDynamic).DeleteProduct(CType(ListviewCache(index).Tag, ProductInfo).StockId)
                Catch ex As Exception
                    ' Only the first 30 failures are recorded, each as "stockId - Description",
                    ' which keeps the message box to a bounded size. Further failures are not
                    ' listed.
                    If DeletionErrors.Count < 30 Then DeletionErrors.Add(CType(ListviewCache(index).Tag, ProductInfo).stockId & " - " & CType(ListviewCache(index).Tag, ProductInfo).Description)
                End Try
            Next

            ' The recorded entries are joined with one line each. For example, two failures
            ' produce "12 - Bolt" and "15 - Nut" on separate lines after the explanatory text.
            If DeletionErrors.Count > 0 Then
                Dim errors As String = String.Empty

                For Each strError As String In DeletionErrors
                    errors &= strError & vbNewLine
                Next

                MessageBox.Show("Not all of the selected products could be deleted." & vbNewLine & vbNewLine & _
                                "This could be because they are assigned to quotes or orders, or they are in stock, or they are part of an assembly." & vbNewLine & vbNewLine & _
                                "The following products were not deleted:" & vbNewLine & _
                                errors, "Not All Products Deleted", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Reloading removes the deleted products from the list. The selection is then cleared
            ' because the old indices may now point at different rows.
            ResetListView()

            ListView1.SelectedIndices.Clear()

        Catch ex As Exception

            MessageBox.Show("Error when deleting products." & vbNewLine & vbNewLine & ex.Message, "Delete Product Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            ' This runs on every exit, including the early Exit Sub checks, so the wait cursor
            ' never stays on.
            Application.UseWaitCursor = False

        End Try
    End Sub

    Private Sub DeleteProductToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteProductToolStripMenuItem.Click
        DeleteSelectedProducts()
    End Sub

#End Region

    '--------------------------------------------------------------------------
    '-------------------     L I S T V I E W ------------------------------------
    '--------------------------------------------------------------------------
#Region "Listview Columns"
    ''' <summary>
    ''' Saves the user's new column order. When assemblies are enabled, column 0 holds the image
    ''' drawn in ListView1_DrawSubItem, and setting e.Cancel keeps that column in place.
    ''' </summary>
    Private Sub ListView1_ColumnReordered(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnReorderedEventArgs) Handles ListView1.ColumnReordered
        Try
            'If assemblies are enabled then don't allow column 0 to be moved
            If _assembliesEnabled AndAlso e.OldDisplayIndex = 0 Then
                e.Cancel = True
                Exit Sub
            End If

            Dim NewDisplayOrder As Integer = 0
            'When dragging right of an item, the new display index is 1 less than then end result
            '   so add 1 if the column has been moved to the right
            If e.OldDisplayIndex < e.NewDisplayIndex Then
                ' Worked example: moving a column right from display index 2 with NewDisplayIndex
                ' 4 stores 5. Moving it left from 4 to 2 stores 2 unchanged.
                NewDisplayOrder = e.NewDisplayIndex + 1
            Else
                NewDisplayOrder = e.NewDisplayIndex
            End If


            ' The order is saved per user and keyed by the column header's Tag, so it is applied
            ' the next time the list is built.
            IXTETOR.Config.ListViews.UpdateColumnOrder(gCurrentUser.PelviriaUserId, 1, e.Header.Tag, NewDisplayOrder)

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try
    End Sub


    Private Sub CustomiseColumnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomiseColumnsToolStripMenuItem.Click

    End Sub
#End Region

#Region "List view column width changed event"
    Private Sub ListView1_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        Try
            ' Width changes are not saved until _initialised is set, so widths applied while the
            ' columns are being set up are not written back. Column 0 is never saved.
            If Not _initialised Then Exit Sub
            If e.ColumnIndex = 0 Then Exit Sub

            ' Widths are checked and saved in logical units, so the stored value does not depend
            ' on the current monitor scaling. A column narrower than 10 logical units snaps back
            ' to 10: at 150% a 12-pixel column is 8 logical and is reset to 15 pixels. Setting
            ' Width raises this event again, and on that second pass 10 logical units passes the
            ' check and is saved.
            If DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width) < 10 Then ListView1.Columns(e.ColumnIndex).Width = LogicalToDeviceUnits(10)
            IXTETOR.Config.ListViews.UpdateColumnWidth(gCurrentUser.PelviriaUserId, ListView1.Columns(e.ColumnIndex).Tag, DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width))
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region


#Region "Toolstrip Buttons"
    '--------------------------------------------------------------------------------------------
    '------------------------------- T O O L S T R I P  B U T T O N S -------
    '--------------------------------------------------------------------------------------------
    Private Sub AddNewProductToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewProductToolStripMenuItem.Click
        NewStockItem()
    End Sub
#End Region

#Region "Search Bar"
    '-----------------------------------------------------------------------------
    '-------------------------------------------------------------- S E A R C H ---
    '-----------------------------------------------------------------------------
    Private Sub tsbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSearch.Click
        ' The trimmed text becomes the filter that ResetListView applies when it reloads the list.
        _FindFilter = txtSearch.Text.Trim

        ResetListView()
    End Sub

    Private Sub tsbResetSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbResetSearch.Click
        txtSearch.Text = String.Empty
        ' After a reset, _FindFilter holds "%" while the search box is empty, so the filter and
        ' the box text differ.
        _FindFilter = "%"

        ResetListView()
    End Sub


    Private Sub txtSearch_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        ' Pressing Enter runs the same search as the button. Setting Handled stops the text box
        ' from processing the Enter character itself.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            _FindFilter = txtSearch.Text.Trim
            ResetListView()
        End If
    End Sub
#End Region

#Region "TreeView"

    '-----------------------------------------------------------------------------------------------
    ' TREE VIEW ----------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------
    Private Sub UpdateTreeView()

        Try

            ' Nothing is refreshed until Categories has been loaded.
            If Categories Is Nothing Then Exit Sub

            ' Only the children of the first root node are visited. Each child is expected to
            ' carry its category id in Tag.
            Dim node As TreeNode = tvItemTypes.Nodes(0)

            For Each subnode As TreeNode In node.Nodes
                ' if subnode.tag can be turned into a valueId then we can populate else we should just clear the nodes collection to aovid plus blob
                Dim nodei As Integer = 0
                If Integer.TryParse(subnode.Tag, nodei) Then

                    Dim categorycol As List(Of ProductSubcategory) = IXTETOR.Products.Categories.Subcategories.List(nodei)
                    ' Children are cleared before being added again, so repeated calls do not
                    ' duplicate nodes. If the list comes back as Nothing, the node is left empty.
                    subnode.Nodes.Clear()
                    If categorycol IsNot Nothing Then
                        For Each category As ProductSubcategory In categorycol

                            ' Each subcategory node gets a Tag. tvItemTypes_BeforeExpand only
                            ' fills a node whose single child has no Tag, so nodes filled here are
                            ' not loaded a second time.
                            subnode.Nodes.Add(category.Description).Tag = category.SubCategoryId
                        Next
                    End If
                Else
                    If subnode.Nodes IsNot Nothing Then subnode.Nodes.Clear()
                End If
            Next
        Catch ex As Exception

            Throw

        End Try
    End Sub
#End Region


    '-------------------------------------------------------
    '------------- Tree Node Expander Timer ------------------
    '-------------------------------------------------------
    Private Sub timNodeExpander_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timNodeExpander.Tick
        ' The timer fires once: it expands the node held in NodeToExpand, then disables itself.
        ' Each time the timer is enabled, it gives exactly one delayed expansion.
        If Not NodeToExpand Is Nothing Then
            NodeToExpand.Expand()
        End If
        timNodeExpander.Enabled = False
    End Sub


    '------------------------------------------------------------------------------
    '------------------------ Publishing Panel's Publish and Discard buttons
    Private Sub OpenUpPublishingPanel()
        ' Animates the panel opening by stepping its height through 0, 2, 4 and so on up to 32 *
        ' gScreenScaling. Each step sleeps 15 ms and pumps messages so the height is painted. At
        ' scaling 1 this is 17 steps, about 255 ms. DoEvents lets other queued events run during
        ' the animation.
        pnApplyPublishing.Visible = True

        For i As Integer = 0 To 32 * gScreenScaling Step 2
            pnApplyPublishing.Height = i
            Threading.Thread.Sleep(15)
            Application.DoEvents()
        Next

        ' Overshoots by 5 * gScreenScaling for 35 ms, then settles at the final height. At scaling
        ' 1 the height goes to 37 and then back to 32.
        pnApplyPublishing.Height += 5 * gScreenScaling
        Threading.Thread.Sleep(35)
        Application.DoEvents()

        pnApplyPublishing.Height = 32 * gScreenScaling
    End Sub

    ''' <summary>
    ''' Stages a publish or unpublish for one product instead of writing it. The first staged change
    ''' creates the tracker and slides the panel open, so the panel appears together with the
    ''' tracker. Every call adds a new record, even for an id that is already tracked, and records
    ''' keep the order they were added.
    ''' </summary>
    Private Sub PublishProduct(ByVal SKU As Integer, ByVal Published As Boolean)
        Dim Record As PublishingTrackerRecord

        If PublishingTracker Is Nothing Then
            PublishingTracker = New ArrayList

            OpenUpPublishingPanel()
        End If

        Record = Nothing
        Record = New PublishingTrackerRecord
        Record.Id = SKU
        Record.TrackerType = PublishingTrackerTypes.pttSingleProduct
        Record.Published = Published

        PublishingTracker.Add(Record)
    End Sub

    ''' <summary>
    ''' Works the same way as PublishProduct, but stages a change for a whole category by its id.
    ''' That change is later applied through Categories.PublishProducts.
    ''' </summary>
    Private Sub PublishItemType(ByVal CategoryId As Integer, ByVal Published As Boolean)
        Dim Record As PublishingTrackerRecord

        If PublishingTracker Is Nothing Then
            PublishingTracker = New ArrayList

            OpenUpPublishingPanel()
        End If

        Record = Nothing
        Record = New PublishingTrackerRecord
        Record.Id = CategoryId
        Record.TrackerType = PublishingTrackerTypes.pttProductCategory
        Record.Published = Published

        PublishingTracker.Add(Record)
    End Sub

    ''' <summary>
    ''' Writes every staged change and then returns the form to having no pending changes. The
    ''' assemblies notice is informational only, and publishing continues after it. The Finally
    ''' block restores the cursor even when the user answers No.
    ''' </summary>
    Private Sub btnPublishProducts_Click(sender As Object, e As EventArgs) Handles btnPublishProducts.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            If MessageBox.Show("Are you sure you want to apply your changes?", "Publish Products", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            If _assembliesEnabled Then
                PelviriaDlg.Show("Assemblies can only be published to the price list. Publishing to eCommerce websites is not supported for assemblies.", "Publishing Assemblies",
                               MessageBoxButtons.OK, MessageBoxIcon.Information, "ProductDetailsView.PublishAssemblyWarning", True, False, String.Empty, "")
            End If


            Dim PublishmentTrackerRecord As PublishingTrackerRecord

            PublishmentTrackerRecord = Nothing

            ' Records are written in the order they were staged, with one call each. If two
            ' records share a product id, both calls run and the later one is the last write.
            For Each PublishmentTrackerRecord In PublishingTracker
                If PublishmentTrackerRecord.TrackerType = PublishingTrackerTypes.pttSingleProduct Then
                    IXTETOR.Products.UpdatePublished(PublishmentTrackerRecord.Id, PublishmentTrackerRecord.Published)
                End If

                If PublishmentTrackerRecord.TrackerType = PublishingTrackerTypes.pttProductCategory Then
                    IXTETOR.Products.Categories.PublishProducts(PublishmentTrackerRecord.Id, PublishmentTrackerRecord.Published)
                End If
            Next

            ' Setting the tracker to Nothing means the next PublishProduct or PublishItemType call
            ' creates it again and reopens the panel.
            If Not PublishingTracker Is Nothing Then
                PublishingTracker.Clear()
                PublishingTracker = Nothing

                pnApplyPublishing.Visible = False
            End If

        Catch ex As Exception
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Drops all staged records without calling the database, then reloads the list. Once the
    ''' tracker is Nothing, TrackedPublishingStatus returns the status its caller passes in.
    ''' </summary>
    Private Sub btnDiscardPublishingChanges_Click(sender As Object, e As EventArgs) Handles btnDiscardPublishingChanges.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            If MessageBox.Show("Are you sure you want to discard your changes?", "Discard Publishing Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            If Not PublishingTracker Is Nothing Then
                PublishingTracker.Clear()
                PublishingTracker = Nothing

                pnApplyPublishing.Visible = False
            End If

            ResetListView()
        Catch ex As Exception
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Starts from the stored status and walks every staged record, and any matching record
    ''' overrides the current value. The loop never stops early, so the last match wins, whether it
    ''' is a product record or a category record. Example: with staged [category 7 to True, product
    ''' 42 to False], product 42 in category 7 comes out False. With the two records reversed, it
    ''' comes out True.
    ''' </summary>
    Private Function TrackedPublishingStatus(ByVal SKU As Integer, ByVal CategoryId As Integer, ByVal CurrentPublishedStatus As Boolean) As Boolean
        Dim Record As PublishingTrackerRecord
        Dim Status As Boolean = CurrentPublishedStatus

        If PublishingTracker Is Nothing Then Return Status
        Record = Nothing

        For Each Record In PublishingTracker
            If Record.TrackerType = PublishingTrackerTypes.pttSingleProduct Then
                If Record.Id = SKU Then
                    Status = Record.Published
                    ' The Console lines are debug output, written once for each matching record.
                    Console.WriteLine("PRODUCT " & CStr(Record.Id) & " " & Record.Published.ToString())
                End If
            End If

            If Record.TrackerType = PublishingTrackerTypes.pttProductCategory Then
                If Record.Id = CategoryId Then
                    Status = Record.Published
                    Console.WriteLine("CATEGORY " & CStr(Record.Id) & " " & Record.Published.ToString())
                End If
            End If
        Next

        Return Status
    End Function


    Private Sub CopySelectedProductToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySelectedProductToolStripMenuItem.Click
        CopyProduct()
    End Sub

    Private Sub tsbCopyProducts_Click(sender As Object, e As EventArgs) Handles tsbCopyProducts.Click
        CopyProduct()
    End Sub

    ''' <summary>
    ''' Copies every selected product in a single call, then reloads the list and clears the
    ''' selection, because the old indices may no longer point at the same rows.
    ''' </summary>
    Private Sub CopyProduct()
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show("No products selected")

            Exit Sub
        End If

        Dim productsToCopy As New List(Of Integer)

        For Each index As Integer In ListView1.SelectedIndices
            ' ListviewCache turns a list index into the cached item whose Tag is a ProductInfo.
            ' The same lookup is used wherever this form resolves a selected row to a product.
            productsToCopy.Add(CType(Me.ListviewCache(index).Tag, ProductInfo).StockId)
        Next

        IXTETOR.Products.Copy(productsToCopy)

        ResetListView()

        ListView1.SelectedIndices.Clear()
    End Sub

#Region "Show Only In Stock Products"
    Private Sub cbShowInStock_CheckedChanged(sender As Object, e As EventArgs) Handles cbShowInStock.CheckedChanged
        ' Clicking the tool strip label flips the checkbox, which raises this event. Both paths
        ' therefore reach ShowOnlyInStock exactly once.
        ShowOnlyInStock()
    End Sub

    Private Sub tsbShowOnlyInStock_Click(sender As Object, e As EventArgs) Handles tslShowOnlyInStock.Click
        cbShowInStock.Checked = Not cbShowInStock.Checked
    End Sub
#End Region
    ''' <summary>
    ''' Shared, so callers that have no form reference can refresh the list. It reloads only the
    ''' first open frmStock it finds.
    ''' </summary>
    Public Shared Sub RefreshProductInfo(SKU As Integer)
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmStock Then
                CType(frm, frmStock).ResetListView()
                Exit For
            End If
        Next
    End Sub

    Private Sub tsbShowInfoPane_Click(sender As System.Object, e As System.EventArgs) Handles tsbShowInfoPane.Click
        ' Collapsing the info pane follows the button's Checked state, and the same value is
        ' stored in My.Settings.
        SplitContainer1.Panel2Collapsed = Not tsbShowInfoPane.Checked
        My.Settings.ProductInfoPaneVisible = tsbShowInfoPane.Checked
    End Sub

    Private Sub tpHistory_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tpHistory.Enter
        UpdateProductHistory()
    End Sub
    ''' <summary>
    ''' Returns at once unless the History tab is selected, so the report view is only built when
    ''' the tab is visited. The view is created once and hosted in ProductHistoryElementHost. After
    ''' that, each call points its view model at the first selected product's StockId. With no
    ''' selection, the view keeps the product it last showed.
    ''' </summary>
    Private Sub UpdateProductHistory()
        If TabControl1.SelectedTab IsNot tpHistory Then Exit Sub

        Dim ProductHistoryViewFactory As IViewFactory


        If ProductReportView Is Nothing Then
            ProductHistoryViewFactory = IoC.Container.Resolve(Of IViewFactory)()
            ProductReportView = ProductHistoryViewFactory.CreateProductSalesReportView(0, Views.Product)
            ProductHistoryElementHost.Child = ProductReportView
        End If

        If ListView1.SelectedIndices.Count <> 0 Then
            ProductReportView.PublicViewModel.SetPrivateKey(CType(Me.ListviewCache(ListView1.SelectedIndices(0)).Tag, ProductInfo).StockId)
        End If

    End Sub

    Private Sub tpPurchaseHistory_Enter(sender As Object, e As EventArgs) Handles tpPurchaseHistory.Enter
        UpdatePurchaseHistory()
    End Sub
    ''' <summary>
    ''' Follows the same pattern as UpdateProductHistory, but for the Purchase History tab and its
    ''' own report view.
    ''' </summary>
    Private Sub UpdatePurchaseHistory()
        If TabControl1.SelectedTab IsNot tpPurchaseHistory Then Exit Sub

        Dim ViewFactory As IViewFactory

        If PurchaseReportView Is Nothing Then
            ViewFactory = IoC.Container.Resolve(Of IViewFactory)()
            PurchaseReportView = ViewFactory.CreatePurchasesReportView(0, Views.ProductPurchases)
            PurchaseHistoryElementHost.Child = PurchaseReportView
        End If

        If ListView1.SelectedIndices.Count <> 0 Then
            PurchaseReportView.PublicViewModel.SetPrivateKey(CType(Me.ListviewCache(ListView1.SelectedIndices(0)).Tag, ProductInfo).StockId)
        End If

    End Sub

    ''' <summary>
    ''' While Ctrl or Shift is held, nothing is refreshed, which keeps multi-selection cheap.
    ''' Otherwise the handler enables the history tabs, updates whichever history tab is showing,
    ''' and shows the notes of the first selected product. With nothing selected, both tabs are
    ''' disabled and the notes text is left as it was.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Dim ctrl = (ModifierKeys And Keys.Control) = Keys.Control
        Dim shift = (ModifierKeys And Keys.Shift) = Keys.Shift

        If ctrl Or shift Then Exit Sub

        ' The focused item is marked as selected before the count check, so a focused row always
        ' counts as a selection here.
        If ListView1.FocusedItem IsNot Nothing Then ListView1.FocusedItem.Selected = True

        If ListView1.SelectedIndices.Count = 0 Then
            tpHistory.Enabled = False
            tpPurchaseHistory.Enabled = False
            Exit Sub
        Else
            tpHistory.Enabled = True
            tpPurchaseHistory.Enabled = True

            UpdateProductHistory()
            UpdatePurchaseHistory()

            txtNotes.Text = (CType(ListviewCache(ListView1.SelectedIndices(0)).Tag, ProductInfo).Notes)
        End If


    End Sub

    Private Sub tsbHelp_Click(sender As System.Object, e As System.EventArgs) Handles tsbHelp.Click
        AquilaControls.PelviriaHelpButton.LaunchHelp("https://www.vendor.example/Help/products")
    End Sub

    '------------------------------------------------------------------
    '----------------------- CUSTOMISE COLUMNS MENU ----------------------
    '------------------------------------------------------------------
#Region "Customise Columns Menu"
    Private Sub CustomiseColumnsToolStripMenuItem_DropDownOpening(sender As System.Object, e As System.EventArgs) Handles CustomiseColumnsToolStripMenuItem.DropDownOpening
        ' A menu with one item or none is treated as not yet built. In that case CreateColumnsMenu
        ' fills it when the menu first opens.
        If CustomiseColumnsToolStripMenuItem.DropDownItems.Count <= 1 Then
            CreateColumnsMenu()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Loads subcategories lazily under level-1 nodes. A single child with no Tag is treated as the
    ''' placeholder that shows the expand marker, and it is replaced by real subcategory nodes.
    ''' Those nodes have Tags set, so later expands skip the load.
    ''' </summary>
    Private Sub tvItemTypes_BeforeExpand(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvItemTypes.BeforeExpand

        If GetNodeLevel(e.Node) = 1 Then
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
                e.Node.Nodes.Clear()

                Dim categorycol As List(Of ProductSubcategory) = IXTETOR.Products.Categories.Subcategories.List(e.Node.Tag)
                If categorycol IsNot Nothing Then
                    For Each category As ProductSubcategory In categorycol
                        e.Node.Nodes.Add(category.Description).Tag = category.SubCategoryId
                    Next
                End If

            End If

        End If

    End Sub

#Region "Menus"
    Private Sub tsbPrintStockLabels_DropDownOpening(sender As Object, e As EventArgs) Handles tsbPrintStockLabels.DropDownOpening
        Me.Cursor = Cursors.WaitCursor

        Try
            ' The menu is filled once. A single item with no Tag is the placeholder, which
            ' PopulateMenu clears with the rest of the button's items.
            If tsbPrintStockLabels.DropDownItems.Count > 1 Then Exit Sub
            If tsbPrintStockLabels.DropDownItems.Count = 1 AndAlso tsbPrintStockLabels.DropDownItems(0).Tag IsNot Nothing Then Exit Sub

            ' Unlike the two handlers below, this one keeps the first item after PopulateMenu
            ' returns.
            PopulateMenu(tsbPrintStockLabels, "Products.Print", AddressOf OnPrintMenuItemClick, Nothing)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub PrintToolStripMenuItem1_DropDownOpening(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem1.DropDownOpening
        Me.Cursor = Cursors.WaitCursor

        Try
            If PrintToolStripMenuItem1.DropDownItems.Count > 1 Then Exit Sub
            If PrintToolStripMenuItem1.DropDownItems.Count = 1 AndAlso PrintToolStripMenuItem1.DropDownItems(0).Tag IsNot Nothing Then Exit Sub

            PopulateMenu(PrintToolStripMenuItem1, "Products.Print", AddressOf OnPrintMenuItemClick)
            ' Removes the item at index 0 after the menu is populated, so this menu's contents
            ' differ from those of tsbPrintStockLabels.
            PrintToolStripMenuItem1.DropDownItems.RemoveAt(0)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub tsLvMenuItem_Print_DropDownOpening(sender As Object, e As EventArgs) Handles tsLvMenuItem_Print.DropDownOpening
        Me.Cursor = Cursors.WaitCursor

        Try
            If tsLvMenuItem_Print.DropDownItems.Count > 1 Then Exit Sub
            If tsLvMenuItem_Print.DropDownItems.Count = 1 AndAlso tsLvMenuItem_Print.DropDownItems(0).Tag IsNot Nothing Then Exit Sub

            PopulateMenu(tsLvMenuItem_Print, "Products.Print", AddressOf OnPrintMenuItemClick)
            ' The count is checked here before removing index 0, unlike the handler above.
            If tsLvMenuItem_Print.DropDownItems.Count > 0 Then tsLvMenuItem_Print.DropDownItems.RemoveAt(0)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Message bus"
    ''' <summary>
    ''' Every bus message reloads the open stock list, whatever its message text or parameter.
    ''' </summary>
    Public Sub Update(ByVal message As String, ByVal parm As Object) Implements MessageBus.IMessageBusSubscriber.Update

        RefreshProductInfo(0)

    End Sub
#End Region

#Region "ListView Selection And Copying"

    '===============================================================================
    ''' <summary>
    ''' Without Ctrl or Shift, a selection change collapses the selection to just the item that
    ''' changed. The flag stops the Clear and Add below from re-entering this handler, because both
    ''' raise this event again.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged

        Try
            If _suspendListViewSelectionChangeEvents Then Exit Sub

            Dim ctrl = (ModifierKeys And Keys.Control) = Keys.Control
            Dim shift = (ModifierKeys And Keys.Shift) = Keys.Shift

            If Not ctrl And Not shift Then
                _suspendListViewSelectionChangeEvents = True

                ListView1.SelectedIndices.Clear()
                ListView1.SelectedIndices.Add(e.ItemIndex)

                ' The flag is cleared only after both Clear and Add have raised their events, so
                ' those nested calls exit at the check above.
                _suspendListViewSelectionChangeEvents = False
            End If

        Catch ex As Exception
            ' Failures are written only to the trace log, so a selection change never shows a
            ' dialog.
            Trace.TraceError(String.Format("frmStock.ListView1_ItemSelectionChanged - EXCEPTION: {0}", IXTETOR.Exceptions.ToString(ex)))
        End Try

    End Sub
    '=====================================================================================

    Private Sub ListView1_ColumnWidthChanging(sender As Object, e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        ' When assemblies are enabled, column 0 cannot be resized. Cancelling the change and
        ' restoring NewWidth to the current width keeps the image column fixed, matching the
        ' reorder lock in ListView1_ColumnReordered.
        If _assembliesEnabled And e.ColumnIndex = 0 Then
            e.Cancel = True
            e.NewWidth = ListView1.Columns(0).Width
        End If
    End Sub
    Private Sub ListView1_Click(sender As Object, e As System.EventArgs) Handles ListView1.Click
        Console.Write("")
    End Sub

    Private Sub ListView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        Console.Write("")
    End Sub

    Private Sub ListView1_ItemActivate(sender As Object, e As System.EventArgs) Handles ListView1.ItemActivate
        Console.Write("")
    End Sub

    Private Sub ListView1_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        Console.Write("")

    End Sub


#End Region
#Region "owner draw"
    Private Sub ListView1_DrawSubItem(sender As Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles ListView1.DrawSubItem
        ' When assemblies are enabled, column 0 draws only the row's small image, centred across
        ' the cell. For example, a cell 40 wide at X 0 with a 16-pixel image gives imgX = 0 + (40
        ' - 16) \ 2 = 12.
        If e.ColumnIndex = 0 And _assembliesEnabled Then
            If ListView1.SmallImageList IsNot Nothing Then
                Dim imgX As Integer = e.Bounds.X + (e.Bounds.Width - ListView1.SmallImageList.ImageSize.Width) \ 2
                ' Only ImageIndex values above 0 are drawn, so index 0 and -1 (no image) leave the
                ' cell blank.
                If e.Item.ImageIndex > 0 Then
                    e.Graphics.DrawImage(ListView1.SmallImageList.Images(e.Item.ImageIndex), imgX, e.Bounds.Y)
                End If
            End If
        Else
            ' Every other cell uses default drawing, as do the column headers below.
            e.DrawDefault = True
        End If
    End Sub

    Private Sub ListView1_DrawColumnHeader(sender As Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        e.DrawDefault = True
    End Sub

#End Region

    Private Sub frmStock_DpiChanged(sender As System.Object, e As System.Windows.Forms.DpiChangedEventArgs) Handles Me.DpiChanged
        Tracer.Log("frmStock_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

        ' DPI changes that arrive before _formShown is set are only logged.
        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log("DoDpiScaling()")

        ' Redraw is suspended while the form is shown, and left on before that, so the list is not
        ' repainted halfway through rescaling.
        SetRedraw(Me.ListView1, _formShown = False)

        ' The change ratio and the absolute scale are both computed. Going from 96 to 144 DPI
        ' gives a ratio of 1.5 and an absolute scale of 1.5. Going from 144 to 120 gives a ratio
        ' of about 0.833 and an absolute scale of 1.25. VB's / operator returns a Double here, so
        ' no integer truncation takes place.
        Dim scalingFactor As Single = newDpiScaling / oldDpiScaling

        DoTreeViewDpi(newDpiScaling / 96)
        DoProductsListViewDpi(scalingFactor, newDpiScaling / 96)
        DoInfoPanelViewDpi(scalingFactor)

        SetRedraw(Me.ListView1, True)

        Me.PerformLayout()

        ' BeginInvoke queues AfterDpiChange to run once the current message has finished, after
        ' the layout above has been applied.
        Me.BeginInvoke(Sub() AfterDpiChange())
    End Sub

    ''' <summary>
    ''' Reruns the form's resize logic, then resets the status bar height from its logical style
    ''' value and sets the tree's item height.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")

        frmStock_Resize(Me, EventArgs.Empty)

        StatusBar1.Height = LogicalToDeviceUnits(Styles.StatusBarHeight)

        ' The height is 18 divided by the scaling factor. For example, a factor of 1.25 gives
        ' 14.4, which the Integer conversion rounds to 14.
        tvItemTypes.ItemHeight = 18 / DpiScalingFactor()

        ' RecreateHandle is not public, so it is found through reflection and invoked to rebuild
        ' the native tree control with the new settings. If the method is not found, this step is
        ' skipped.
        Dim prop = tvItemTypes.GetType().GetMethod("RecreateHandle", BindingFlags.Instance Or BindingFlags.NonPublic)
        If Not prop Is Nothing Then
            prop.Invoke(tvItemTypes, Nothing)
        End If
    End Sub

    Private Sub DoInfoPanelViewDpi(scalingFactor As Single)

    End Sub
End Class
