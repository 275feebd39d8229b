' Runs the products window's lifecycle and its virtual list view. Load restores the saved layout,
' subscribes the form to the message bus for "ProductModifiedMessage" and picks the list image
' list. Closed writes the layout back to settings and unsubscribes. The list view is virtual:
' SetListViewSize asks the database for a row count under the current filter fields, and
' RetrieveVirtualItem serves rows from ListviewCache, falling back to blank placeholder rows.
' ResetListView ties these together by dropping the cache, recounting the rows and reselecting any
' index pending in _SelectedItem.
Imports IXTETOR.db
Imports IXTETOR.Config.ListViews
Imports System.Data.SqlClient
Imports IXTETOR.Products
Imports Unity

Partial Public Class frmStock
    Inherits Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "All code outside of list view population code."
    Private _formShown As Boolean = False

    Private Sub frmStock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        RestoreWindowPosition()
        pnNotes.Width = My.Settings.ProductsViewNotesPaneWidth
        'ensure that the notes pane does not fill the whole of the form as
        'you won't be able to see the product history.
        If pnInfoPane.Visible AndAlso pnNotes.Width >= pnInfoPane.Width Then
            ' For example, a saved notes width of 900 in an 800-wide info pane becomes 400.
            pnNotes.Width = pnInfoPane.Width / 2
        End If
        TreeViewPanel.Width = My.Settings.ProductsViewTreeWidth

        'See the MessageBus class for details about the ProductModifiedMessage message:
        CType(Pelviria.Pro.WPF.IoC.Container.Resolve(Of MessageBus.IMessageBus)(), MessageBus.MessageBus).Subscribe("ProductModifiedMessage", Me)

        ' The setting is read once per load, and the BOM image list is attached only when it is
        ' enabled, so otherwise the list shows no small icons.
        _assembliesEnabled = IXTETOR.Config.Products.AssembliesEnabled()
        If _assembliesEnabled Then ListView1.SmallImageList = _bomImageList

    End Sub

    Private Sub RestoreWindowPosition()
        ' The flag is set only in Closed, so the window keeps its designer size and position until
        ' it has been closed once.
        If My.Settings.ProductsViewSettingsSavedForFirstTime Then
            Dim windowSizer = New WPF.Framework.Views.WinFormsWindowSizer
            windowSizer.Restore(Me, My.Settings.ProductsViewSize, My.Settings.ProductsViewLocation, My.Settings.ProductsViewState)
        End If
    End Sub

    Private Sub frmStock_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Every layout value is written before the first-time flag is set, so the next Load finds
        ' a complete set to restore.
        My.Settings.ProductsInfoPaneHeight = SplitContainer1.SplitterDistance
        My.Settings.ProductsViewLocation = Me.Location
        My.Settings.ProductsViewSize = Me.Size
        My.Settings.ProductsViewNotesPaneWidth = pnNotes.Width
        My.Settings.ProductsViewTreeWidth = TreeViewPanel.Width
        My.Settings.ProductsViewState = Me.WindowState
        My.Settings.ProductsViewSettingsSavedForFirstTime = True

        ' Uses the same message name and instance as the subscription in Load, so the bus drops
        ' this form once it has closed.
        CType(Pelviria.Pro.WPF.IoC.Container.Resolve(Of MessageBus.IMessageBus)(), MessageBus.MessageBus).Unsubscribe("ProductModifiedMessage", Me)

        Globals.StockForm = Nothing

    End Sub


    ''' <summary>
    ''' Holds a list index that ResetListView selects once and then resets to 0. Because 0 means
    ''' nothing is pending, the first row can't be reselected this way.
    ''' </summary>
    Public Property SelectedItem() As Integer
        Get
            Return _SelectedItem
        End Get
        Set(ByVal Value As Integer)
            _SelectedItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the WPF product editor through the view factory resolved from the IoC container. The
    ''' sender only sets the flag that says whether the request came from an OrderForm or a
    ''' PurchaseForm. The modal argument chooses between ShowDialog and Show.
    ''' </summary>
    Public Shared Sub ShowProductEditForm(ByVal SKU As Integer,
                                   ByVal Reason As Globals.FormCreateReasons,
                                   ByVal Publish As Boolean,
                                   ByVal Category As Integer,
                                   ByVal Subcategory As Integer,
                                   ByVal sender As Object,
                                   ByVal modal As Boolean,
                                   ByVal CreateReadOnly As Boolean)


        Dim viewFactory As Pro.WPF.Views.ViewFactory.IViewFactory
        viewFactory = Pelviria.Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)()

        Dim isFromPOSOrdersOrPurchasingWindow As Boolean
        If TypeOf sender Is OrderForm OrElse TypeOf sender Is PurchaseForm Then
            isFromPOSOrdersOrPurchasingWindow = True
        Else
            isFromPOSOrdersOrPurchasingWindow = False
        End If


        Dim view As Pro.WPF.Views.Products.ProductView = viewFactory.CreateProductEditorView(SKU, Category, Subcategory, isFromPOSOrdersOrPurchasingWindow, CInt(Globals.gMainForm.Handle))

        If modal Then
            view.ShowDialog()
        Else
            view.Show()
        End If
    End Sub

    Private Sub frmStock_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A visible apply-publishing panel marks unsaved publishing changes, and any answer other
        ' than Yes cancels the close.
        If pnApplyPublishing.Visible Then
            If MessageBox.Show("You have unsaved product publishing changes. Are you sure you want to close the Products window?", "Unsaved Publishing Changes", MessageBoxButtons.YesNo, _
                      MessageBoxIcon.Exclamation) <> System.Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub OnPrintMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No product selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The menu item's Tag carries the report's DataRow. Its report-type column name is
            ' taken from the ReportTypeId property by PropName. Only the Product type is handled;
            ' any other type throws, and the Catch below shows the error.
            Dim dataRow As System.Data.DataRow = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, DataRow)
            Select Case CType(dataRow(Globals.PropName(Function() ReportMenuPrint.ReportTypeId)), IXTETOR.Paperwork.ReportTypes)

                Case IXTETOR.Paperwork.ReportTypes.Product
                    Dim instance As Integer
                    Dim offset As Integer
                    Dim listOfStockIds As List(Of Integer) = New List(Of Integer)

                    ' Selected indices are virtual list positions, mapped through ListviewCache to
                    ' each item's ProductInfo. For example, selected rows 3 and 7 give the
                    ' StockIds of cached items 3 and 7. An index that isn't cached makes the
                    ' indexer throw, which the outer Catch reports.
                    For offset = 0 To ListView1.SelectedIndices.Count - 1
                        instance = ListView1.SelectedIndices(offset)
                        listOfStockIds.Add(CType(Me.ListviewCache(instance).Tag, ProductInfo).StockId)
                    Next
                    ReportMenuHandler.HandlePrintRequest(dataRow, listOfStockIds, CType(dataRow("ReportId"), Integer), Nothing, Nothing)
                Case Else
                    Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & dataRow(Globals.PropName(Function() ReportMenuPrint.ReportTypeId)) & ".")
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub


    Public Sub ResetListView()
        Try
            ' Setting the cache to Nothing forces RetrieveVirtualItem to rebuild every row after
            ' the recount, so rows from an earlier filter are not shown again.
            ListView1.SelectedIndices.Clear()

            If ListviewCache IsNot Nothing Then
                ListviewCache.Clear()
                ListviewCache = Nothing
            End If

            SetListViewSize()
            ListView1.Refresh()

            ' The empty Catch ignores a pending index that is no longer valid under the new
            ' VirtualListSize. The index is cleared whether or not the selection succeeded.
            If _SelectedItem > 0 Then
                Try
                    ListView1.EnsureVisible(_SelectedItem)
                    ListView1.Items(_SelectedItem).Selected = True
                Catch
                End Try
                _SelectedItem = 0
            End If
        Catch ex As Exception
            If Debugger.IsAttached Then MessageBox.Show(ex.ToString) Else MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SetListViewSize()

        ' "%" means unfiltered. The find text becomes empty, and the type and subtype become "0"
        ' so CInt succeeds. For example, _TypeFilter "%" gives 0 and "12" gives 12, so a type
        ' filter must hold either "%" or an integer string.
        Dim findfilter As String = _FindFilter
        If findfilter = "%" Then findfilter = ""

        Dim typefilter As String = _TypeFilter
        If typefilter = "%" Then typefilter = "0"

        Dim subtypefilter As String = _SubTypeFilter
        If subtypefilter = "%" Then subtypefilter = "0"

        Dim RecordCount As Integer = IXTETOR.Products.VirtualListViewItemsCount(findfilter, CInt(typefilter), CInt(subtypefilter), _ViewDiscontinued, _ShowInStockOnly, Nothing)

        ' The list view requests only rows below this count, one index at a time, through
        ' RetrieveVirtualItem.
        ListView1.VirtualListSize = RecordCount

        StatusBarPanel1.Text = "Showing " & RecordCount & " records"

    End Sub

    ''' <summary>
    ''' Lookup order: first a cache hit, then the cache handler asked to load only this index, then
    ''' a second lookup, and finally a placeholder. The second lookup has no null check, so
    ''' ListviewCache must exist once the cache handler has run.
    ''' </summary>
    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem

        Dim item As ListViewItem = Nothing
        If ListviewCache IsNot Nothing Then
            If ListviewCache.TryGetValue(e.ItemIndex, item) Then
                e.Item = item
                Exit Sub
            End If
        End If
        ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
        If ListviewCache.TryGetValue(e.ItemIndex, item) Then
            e.Item = item
            Exit Sub
        End If

        '******************************************************************
        'Populate Listview with dummy data until the data loads
        '******************************************************************
        e.Item = GetDummyListViewItem(e.ItemIndex)

    End Sub

#Region "Dummy Data"
    ''' <summary>
    ''' Builds a blank row with Tag 0 instead of a ProductInfo. The first visible column becomes the
    ''' item text, and each later visible column adds an empty subitem named after that column. The
    ''' row is cached under its index, so later requests return the same blank row until the cache
    ''' is cleared. Add would throw on an index that is already cached, which the caller's failed
    ''' TryGetValue rules out.
    ''' </summary>
    Private Function GetDummyListViewItem(ByVal StartIndex As Integer) As ListViewItem
        Dim lvitem As New ListViewItem
        Dim i As Integer = StartIndex

        lvitem.Tag = 0
        ' prevents text colour changes on selected rows.
        lvitem.UseItemStyleForSubItems = False

        Dim FirstVisibleColumn As Boolean = True
        For Each col As ListViewColumnData In Columns
            If col.ColumnVisible Then
                If FirstVisibleColumn Then
                    lvitem.Text = ""
                    lvitem.Name = ""
                Else
                    lvitem.SubItems.Add("").Name = col.Name
                End If
                FirstVisibleColumn = False
            End If
        Next

        ListviewCache.Add(i, lvitem)

        Return lvitem
    End Function
#End Region

#End Region

#Region "Declarations"


    Private _tvInit As Boolean = False
    Private _lvinit As Boolean = False

    Private _assembliesEnabled As Boolean = False

    ''' <summary>
    ''' Sorting starts ascending on column index 1.
    ''' </summary>
    Private SortDirection As SortDirections = SortDirections.sdAsc
    Private SortColumn As Integer = 1
    Private IsVatRegistered As Boolean = False
    Private StockControlMode As IXTETOR.Config.Products.StockControlModes = IXTETOR.Config.Products.StockControlModes.scmManual


    ''' <summary>
    ''' The filter fields start as "%", which SetListViewSize turns into no find text and type and
    ''' subtype 0, so the first count covers the unfiltered product list.
    ''' </summary>
    Private _FindFilter As String = "%"
    Private _TypeFilter As String = "%"
    Private _SubTypeFilter As String = "%"
    Private _ViewDiscontinued As Boolean = False
    Private _ShowInStockOnly As Boolean = False

    'Handling multiple publish lists
    Private PublishedList As New SortedList
    ''' <summary>
    ''' A value of 0 means no row is waiting to be reselected by ResetListView.
    ''' </summary>
    Private _SelectedItem As Integer = 0

    'Handling multiple published lists

    Private ColouredNodes As New ArrayList

    Private _suspendListViewSelectionChangeEvents As Boolean = False

    Private MenuItemsSortedList As New SortedList

    Private TaxName As String = String.Empty
    Private _initialised As Boolean = False
    Private ReportMenuPrint As IXTETOR.Paperwork.Menus.ReportsPrintMenu = New IXTETOR.Paperwork.Menus.ReportsPrintMenu

#End Region

End Class
