' Adjusts the product list and category tree to DPI changes, declares small nested record types
' for the form, and runs the form's first-show setup. On Shown, config caching, tree building and
' user column loading run at the same time and are all awaited before the list columns are built
' and the root node is selected. BuildTreeViewAsync rebuilds the tree under one "All Products"
' root and restores expansion and selection from _ExpandedTreeViewNodes and _TreeViewSelectedNode,
' with _tvInit false throughout. Double-buffered TreeView and ListView subclasses close the file.
Option Explicit On

Imports System.ComponentModel
Imports IXTETOR.Enums
Imports IXTETOR.Config
Imports IXTETOR.Products
Imports System.Threading.Tasks
Imports Pelviria.Classes
Imports IXTETOR.Email
Imports Pelviria.MessageBus
Imports IXTETOR.db
Imports IXTETOR.Orders

Partial Public Class frmStock
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    'Dpi Handlers
    Private Sub DoProductsListViewDpi(scalingFactor As Double, newScale As Double)

        ' A new DPI of at least double 96 uses the larger icon set. Anything below, such as 144
        ' DPI (1.5), keeps the smaller set.
        If newScale >= 2 Then
            _bomImageList = BomIconImageList44
        Else
            _bomImageList = BomIconImageList22
        End If

        ' Column 0 holds the assembly icon, so its width is set from a fixed logical width
        ' converted to device pixels rather than being scaled.
        If _assembliesEnabled Then
            ListView1.SmallImageList = _bomImageList
            ListView1.Columns(0).Width = LogicalToDeviceUnits(AssemblyIconColumnWidth)
        End If

        ' Column 0 is skipped, so it is never multiplied here; every other width is scaled by the
        ' factor, e.g. a 100 px column at factor 1.5 becomes 150 px.
        For Each col As ColumnHeader In ListView1.Columns
            If col.Index = 0 Then Continue For
            col.Width *= scalingFactor
        Next
    End Sub

    ''' <summary>
    ''' Uses the same 2x threshold as the product list, switching between the 32 px and 16 px image
    ''' lists.
    ''' </summary>
    Private Sub DoTreeViewDpi(newScale As Double)
        If newScale >= 2 Then
            tvItemTypes.ImageList = TreeViewImages32
        Else
            tvItemTypes.ImageList = TreeViewImages16
        End If
    End Sub

    Private Class PublishRecord
        Public PublishedCount As Integer
        Public TotalCount As Integer
    End Class

    Private Enum PublishingTrackerTypes
        pttUnknown
        pttSingleProduct
        pttProductCategory
    End Enum

    ''' <summary>
    ''' Id refers to a product or a category depending on TrackerType.
    ''' </summary>
    Private Class PublishingTrackerRecord
        Public Id As Integer
        Public Published As Boolean
        Public TrackerType As PublishingTrackerTypes
    End Class

    Private Enum SortDirections
        sdDesc
        sdAsc
    End Enum

    ''' <summary>
    ''' Fields default to zero and False, so an unset price reads as 0.
    ''' </summary>
    Public Class ProductEditFormResults
        Public CostPrice As Decimal = 0
        Public TradePriceExVAT As Decimal = 0
        Public RetailPriceExVAT As Decimal = 0
        Public ApplyChangesToThisOrderOnly As Boolean = False
        Public PriceChanged As Boolean = False
    End Class

    Private Class MenuValues
        Public Name As String
        Public Text As String
        Public ColumnVisible As Boolean
    End Class

    Private Class ProductInfo

        Public StockId As Integer = 0
        Public Published As Boolean = False
        Public Category As Integer = 0
        Public Subcategory As Integer = 0
        Public Description As String = String.Empty
        Public Notes As String = String.Empty
        Public IsAssembly As Boolean = False

    End Class
    ''' <summary>
    ''' Lets UpdateTreeView be marshalled onto the tree view's UI thread through Invoke.
    ''' </summary>
    Public Delegate Sub UpdateTreeViewCallBack()
    Private Async Sub frmStock_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Cursor = Cursors.WaitCursor

            ' The same setting also sets pnInfoPane.Height below, so both start from one stored
            ' height.
            SplitContainer1.SplitterDistance = My.Settings.ProductsInfoPaneHeight

            ' These three loads do not depend on each other, so they run concurrently.
            Dim cacheTask As Task = CacheConfigValuesAsync()
            Dim treeViewTask As Task = BuildTreeViewAsync()
            Dim getUserColumns As Task = Task.Run(Sub() Columns = ListViews.ListColumns(gCurrentUser.PelviriaUserId, 1, Nothing))

            tsbShowInfoPane.Checked = My.Settings.ProductInfoPaneVisible
            SplitContainer1.Panel2Collapsed = Not My.Settings.ProductInfoPaneVisible
            pnInfoPane.Height = My.Settings.ProductsInfoPaneHeight

            ' CreateListViewColumns needs Columns, so it must wait for all three tasks.
            Await Task.WhenAll(cacheTask, treeViewTask, getUserColumns)

            CreateListViewColumns()

            ' The flag is raised before the root node is selected, so any handler that checks it
            ' sees the form as initialised.
            _initialised = True

            tvItemTypes.SelectedNode = tvItemTypes.Nodes(0)
            If txtSearch.Control.Visible Then ActiveControl = txtSearch.Control

            ToolTip1.SetToolTip(btnPublishProducts, "Click to apply publishing changes.")
            ToolTip1.SetToolTip(btnDiscardPublishingChanges, "Click to cancel publishing changes.")

            ' If the notes panel fills the info pane, it is halved, e.g. an 800 px pane gives
            ' notes 400 px.
            If pnInfoPane.Visible = True AndAlso pnNotes.Width >= pnInfoPane.Width Then pnNotes.Width = pnInfoPane.Width / 2
            ' The thread-pool task only calls Invoke, so UpdateTreeView itself runs on the UI
            ' thread.
            Dim updateTreeViewColumns As Task = Task.Run(Sub() tvItemTypes.Invoke(New UpdateTreeViewCallBack(AddressOf UpdateTreeView)))
            Await Task.WhenAll(updateTreeViewColumns)

            tpHistory.Enabled = False

        Catch
            ' The exception is rethrown, but Finally still restores the cursor and sets
            ' _formShown.
            Throw
        Finally
            UseWaitCursor = False
            Cursor = Cursors.Default
            _formShown = True
        End Try

    End Sub

    Private Sub frmStock_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' If the tool strip label is Nothing, the check box is hidden; otherwise it follows the
        ' label's visibility.
        cbShowDiscontinued.Visible = If(tslShowDiscontinued?.Visible, False)
        cbShowInStock.Visible = If(tslShowOnlyInStock?.Visible, False)

    End Sub

    Public Async Function BuildTreeViewAsync() As Task


        ' Kept False while nodes are cleared and rebuilt, and set True only after expansion and
        ' selection are restored.
        _tvInit = False

        tvItemTypes.Nodes.Clear()


        Dim allNode = tvItemTypes.Nodes.Add("All Products")
        ' Index 6 in the active tree image list marks the root.
        allNode.ImageIndex = 6
        allNode.SelectedImageIndex = 6

        Await Task.Run(Sub() Categories = IXTETOR.Products.Categories.List(False, Nothing))

        For Each i In Categories
            ' The CategoryId in Tag is the key used below to match saved nodes to new ones.
            allNode.Nodes.Add(i.Description).Tag = i.CategoryId
        Next

        allNode.Expand()


        ' Saved categories are matched by Tag among the new root's children; unmatched saved nodes
        ' are ignored.
        If _ExpandedTreeViewNodes IsNot Nothing Then
            For Each parentNode As TreeNode In _ExpandedTreeViewNodes.Nodes
                If parentNode.IsExpanded Then
                    For Each n As TreeNode In tvItemTypes.Nodes(0).Nodes
                        If n.Tag = parentNode.Tag Then
                            n.Expand()
                            Exit For
                        End If
                    Next n
                End If
            Next
        End If

        If _TreeViewSelectedNode IsNot Nothing Then
            If GetNodeLevel(_TreeViewSelectedNode) = 1 Then
                For Each n As TreeNode In tvItemTypes.Nodes(0).Nodes
                    If n.Tag = _TreeViewSelectedNode.Tag Then
                        tvItemTypes.SelectedNode = n
                        Exit For
                    End If
                Next
            End If

            ' A saved subcategory is looked for only under expanded parents, so one under a
            ' collapsed parent is not reselected.
            If GetNodeLevel(_TreeViewSelectedNode) = 2 Then
                For Each parentNode As TreeNode In tvItemTypes.Nodes(0).Nodes
                    If parentNode.IsExpanded Then
                        For Each n As TreeNode In parentNode.Nodes
                            If n.Tag = _TreeViewSelectedNode.Tag Then
                                tvItemTypes.SelectedNode = n
                                Exit For
                            End If
                        Next n
                    End If
                Next
            End If
        End If

        _tvInit = True
    End Function


    Private Async Function CacheConfigValuesAsync() As Task

        'Cache the config values that are inherintly immutable during the running of the application instance.

        'Do not cache the items that can be changed via the Settings screen whilst the app is running.
        Dim cacheTaxName = Task.Run(Sub() TaxName = Finance.RegionCurrencyTaxName)
        ' The three config reads run in parallel on the thread pool.
        Dim cacheVatRegistrationStatus = Task.Run(Sub() IsVatRegistered = Finance.IsVATRegistered)
        Dim cacheStockControlMode = Task.Run(Sub() StockControlMode = IXTETOR.Config.Products.StockControlMode)

        Await Task.WhenAll(cacheTaxName, cacheVatRegistrationStatus, cacheStockControlMode)


    End Function

    ''' <summary>
    ''' Double buffering reduces flicker when the tree redraws.
    ''' </summary>
    Public Class TreeViewNoFlicker : Inherits TreeView
        Public Sub New()
            MyBase.New()

            DoubleBuffered = True
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub
    End Class

    Public Class listview_NoFlicker : Inherits System.Windows.Forms.ListView
        Public Sub New()
            MyBase.New()

            DoubleBuffered = True
        End Sub
    End Class
End Class
