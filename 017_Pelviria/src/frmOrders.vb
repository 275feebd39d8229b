' Shows a filterable, sortable list of orders in a virtual-mode ListView, fetching rows one block
' at a time from IXTETOR.Orders and caching the built ListViewItems by row index. The toolbar
' filters (search text, status, invoiced, paid, year) and the sort column and direction are held
' in fields, and changes to them are applied through ResetListView, which drops the cache, asks
' the server for a fresh row count and refreshes the status-bar totals. The ListView then raises
' CacheVirtualItems and RetrieveVirtualItem, which build each row by walking the user's column
' list in the same order and with the same filtering as CreateListViewColumns, so that subitems
' line up with the headers. Column visibility, width and order are saved per user, and the
' _Initialised flag stops the filter and width handlers from reloading or saving while the Shown
' handler is still setting the form up. Window size, position, info-pane layout and DPI changes
' are saved on close and rescaled around the list.
Imports Pelviria.Classes
Imports Pelviria.Shared
Imports Pelviria.WPF.Framework.Views
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Pelviria.Shared.View
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Views.Reports.ProductReporting
Imports Unity

Public Class frmOrders

#Region "Fields"

    ''' <summary>
    ''' Widths of the toolbar controls in logical (unscaled) units. AfterDpiChange converts them
    ''' with LogicalToDeviceUnits after every DPI change, so at 144 DPI the 90-unit invoiced box
    ''' becomes 135 device pixels.
    ''' </summary>
    Private Const InvoicedDropDownWidth = 90
    Private Const StatusDropDownWidth = 139
    Private Const YearDropDownWidth = 75
    Private Const PaidDropDownWidth = 87
    Private Const SearchBoxWidth = 116

    ''' <summary>
    ''' Set only in the Finally block of the Shown handler. Until then frmOrders_DpiChanged skips
    ''' DoDpiScaling, so column widths are not rescaled before the columns have been created.
    ''' </summary>
    Dim _formShown As Boolean = False

    ''' <summary>
    ''' Sort direction passed to the server with each block request; it is toggled by
    ''' ListView1_ColumnClick and starts as descending.
    ''' </summary>
    Private Enum SortDirections
        sdDesc
        sdAsc
    End Enum

#End Region

    ''' <summary>
    ''' Index of the first selected row, recorded on each selection change; the other code in this
    ''' form reads _SelectedItem instead.
    ''' </summary>
    Private _selectedItemIndex As Integer
    ''' <summary>
    ''' Tax label loaded on a background task in the Shown handler. It replaces the header text of
    ''' the "VAT" column and its menu entry, and UpdateStatusBar finds the tax column by comparing
    ''' header text with this value, so both must use the same string.
    ''' </summary>
    Private _taxName As String = String.Empty

    ''' <summary>
    ''' A ListView with double buffering switched on, which stops the list from flickering as it
    ''' repaints.
    ''' </summary>
    Public Class ListviewNoFlicker
        Inherits ListView

        Public Sub New()
            DoubleBuffered = True
        End Sub
    End Class

    ''' <summary>
    ''' One entry of the column chooser menu: the column's internal name (used for permission
    ''' checks), its display text and whether it is currently shown.
    ''' </summary>
    Private Class MenuValues
        Public Name As String
        Public Text As String
        Public ColumnVisible As Boolean
    End Class

    ''' <summary>
    ''' Rebuilt from the user's visible columns by InitialiseListViewColumnSorter, one data type
    ''' name per visible column in list order.
    ''' </summary>
    Private _lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Status list bound to the status combo; after PopulateOrderStatusDDL it starts with a blank
    ''' entry (StatusId 0) and then the "All Active Jobs" entry (StatusId -1), followed by the
    ''' server's statuses.
    ''' </summary>
    Private _orderStatuses As List(Of IXTETOR.Orders.Statuses.StatusData) = Nothing
    ''' <summary>
    ''' Column chooser entries keyed by ColumnId. Being a SortedList, its keys come back in
    ''' ascending ColumnId order, which is the order CreateColumnsMenu adds the menu items in, not
    ''' the display order of the list.
    ''' </summary>
    Private MenuItemsSortedList As New SortedList
    ''' <summary>
    ''' False until the Shown handler finishes, and set back to False while the status or year
    ''' drop-down lists are filled. While it is False the filter handlers only record their value,
    ''' AfterDpiChange skips the reload, and column width changes are not saved.
    ''' </summary>
    Private _Initialised As Boolean = False
    ''' <summary>
    ''' The user's column definitions for list 3, in the order the server returns them. Column
    ''' creation, row building and dummy rows all walk this list, so its order decides which subitem
    ''' belongs to which header.
    ''' </summary>
    Private Columns As List(Of IXTETOR.Config.ListViews.ListViewColumnData) = Nothing

    ''' <summary>
    ''' Current filter values sent with every count, data and total request. A Nothing value is
    ''' passed as Nothing, and the status filter starts at -1, the StatusId of the "All Active Jobs"
    ''' entry.
    ''' </summary>
    Private _FindFilter As String = ""
    Private _StatusFilter As Integer? = -1
    Private _InvoicedFilter As Boolean?
    Private _PaidFilter As Boolean?
    ''' <summary>
    ''' Per-row flags set in ListView1_CacheVirtualItems just before a row's cells are built and
    ''' read by both DoColouring overloads; they hold the state of whichever row was built last.
    ''' </summary>
    Private Cancelled As Boolean = False
    Private PaymentLate As Boolean = False
    Private _YearFilter As Integer?

    ''' <summary>
    ''' Needs gCurrentUser to be set, because InitialiseListViewColumnSorter loads the current
    ''' user's column settings from the server during construction.
    ''' </summary>
    Public Sub New()

        ' Called before InitializeComponent with the saved window location.
        ForceInitialDpiChange(My.Settings.frmOrdersWindowLocation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseListViewColumnSorter()
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    frmOrders_Load   
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub frmOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        ' Only restores the saved window geometry here; columns, filters and rows are loaded later
        ' in the Shown handler.
        Tracer.Log("frmOrders_Load()")
        RestoreWindowPosition()
        Tracer.Log("   End frmOrders_Load()")
    End Sub

    Private _SelectedItem As Integer = 0

    ''' <summary>
    ''' Index of the row to reselect. OpenOrder and UpdatePurchaseHistory write it, and
    ''' ResetListView scrolls to it and selects it after a reload, then sets it back to 0.
    ''' </summary>
    Public Property SelectedItem() As Integer
        Get
            Return _SelectedItem
        End Get
        Set(ByVal Value As Integer)
            _SelectedItem = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------
    ' Method:    SetListViewHeight  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub SetListViewHeight(ByVal listView As ListView, ByVal height As Int32)
        ' Setting a small image list whose images are 1 pixel wide and the given height tall
        ' forces every row of the ListView to at least that height; the images themselves are
        ' never drawn.
        Dim i As New ImageList()
        i.ImageSize = New Size(1, height)
        listView.SmallImageList = i
    End Sub

    ''' <summary>
    ''' The "All Active Jobs" entry added to the status list, with StatusId -1.
    ''' </summary>
    Dim AllActiveJobs As IXTETOR.Orders.Statuses.StatusData

    ''' <summary>
    ''' Built rows keyed by absolute row index. It is set to Nothing by ResetListView and created
    ''' again, with a new row count, on the next CacheVirtualItems call. Each cached item's Tag
    ''' holds the order number, which CopyOrder, OpenOrder and UpdatePurchaseHistory read through
    ''' the selected index.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)

    '---------------------------------------------------------------------------------
    ' Method:    PopulateOrderStatusDDL  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub PopulateOrderStatusDDL()

        ' Loads the status list from the server. If it comes back empty, no entries are added and
        ' the combo keeps its current items.
        _orderStatuses = IXTETOR.Orders.Statuses.ListSummary()
        If _orderStatuses.Count > 0 Then
            ' The "All Active Jobs" entry carries StatusId -1, the same value as the initial
            ' _StatusFilter, so selecting it sends -1 to the server.
            AllActiveJobs = New IXTETOR.Orders.Statuses.StatusData
            AllActiveJobs.StatusId = -1
            AllActiveJobs.Name = "All Active Jobs"
            _orderStatuses.Insert(0, AllActiveJobs)

            ' Inserted at index 0 after the "All Active Jobs" entry, so the final order is blank
            ' (0), "All Active Jobs" (-1), then the server statuses.
            Dim NullItem As New IXTETOR.Orders.Statuses.StatusData
            NullItem.StatusId = 0
            NullItem.Name = String.Empty
            _orderStatuses.Insert(0, NullItem)

            ' The combo's value and display members are taken from the StatusId and Name
            ' properties of the list's entries.
            Me.tscbxStatus.ComboBox.DataSource = _orderStatuses
            Me.tscbxStatus.ComboBox.ValueMember = IXTETOR.Helpers.PropName(Function() _orderStatuses(0).StatusId)
            Me.tscbxStatus.ComboBox.DisplayMember = IXTETOR.Helpers.PropName(Function() _orderStatuses(0).Name)
        End If
        ' Selects index 0, the blank entry. When called from the drop-down handler _Initialised is
        ' False, so the change handler sets the filter to Nothing without reloading the list.
        tscbxStatus.SelectedIndex = 0
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    CreateListViewColumns  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub CreateListViewColumns()
        ' Rebuilds the headers and the column chooser data from Columns. Each header's Tag holds
        ' the ColumnId, which the sort, width and reorder handlers send back to the server.
        Me.ListView1.Columns.Clear()
        MenuItemsSortedList.Clear()

        ' When the company is not VAT registered, the "VAT" and "Gross" columns are left out of
        ' both the headers and the chooser menu. ListView1_CacheVirtualItems applies the same rule
        ' so the row cells stay aligned with these headers.
        Dim vatRegistered = IXTETOR.Config.Finance.IsVATRegistered

        For Each data As IXTETOR.Config.ListViews.ListViewColumnData In Columns
            ' Hidden columns still reach the chooser menu below so the user can switch them back
            ' on; only visible ones get a header.
            If vatRegistered OrElse Not (data.Name = "VAT" Or data.Name = "Gross") Then 'skip tax columns where not VAT regsiterd
                If data.ColumnVisible Then
                    Dim columnText = data.Text
                    If data.Name = "VAT" Then
                        columnText = _taxName
                    End If

                    ' Stored widths are logical units, so a saved width of 100 becomes 150 device
                    ' pixels at 144 DPI. TextAlignType is parsed case-insensitively as a
                    ' HorizontalAlignment name, and a value that is not a name of that enum throws
                    ' here.
                    Dim columnHeader = Me.ListView1.Columns.Add(columnText,
                                                                Me.LogicalToDeviceUnits(data.ColumnWidth),
                                                                CType(
                                                                    [Enum].Parse(GetType(HorizontalAlignment),
                                                                                 data.TextAlignType, True),
                                                                    HorizontalAlignment))

                    ' The ColumnId tag ties each header back to its stored settings.
                    columnHeader.Tag = data.ColumnId
                End If

                ' The VAT entry shows the regional tax name instead of its stored text, the same
                ' as its header.
                Dim menuItem As New MenuValues
                menuItem.ColumnVisible = data.ColumnVisible
                menuItem.Name = data.Name
                menuItem.Text = data.Text
                If data.Name = "VAT" Then
                    menuItem.Text = _taxName
                End If

                ' SortedList.Add throws if two columns share a ColumnId; the list is cleared at
                ' the start so rebuilding does not add duplicates.
                MenuItemsSortedList.Add(data.ColumnId, menuItem)

            End If
        Next

        ' With no visible columns the list would show nothing, so the user is told how to bring
        ' columns back.
        If Me.ListView1.Columns.Count = 0 Then
            MessageBox.Show("You do not have any columns visible in this Window." & vbNewLine & vbNewLine &
                           "Right click the Window to choose which columns you want to view." & vbNewLine & vbNewLine &
                           "Alternatively you can get an Administrator to reset your Pelviria user permissions via the 'Manage Users' Window which will restore your default columns.",
                           "No Columns Visible", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If


    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    ShowHideColumnMenu_Click  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Public Sub ShowHideColumnMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' The menu item has CheckOnClick set, so Checked already holds the new state when
            ' Click fires. If the item was just unchecked and only one header is left, the check
            ' is put back and nothing is saved, keeping at least one column on screen.
            If Me.ListView1.Columns.Count = 1 AndAlso Not CType(sender, System.Windows.Forms.ToolStripMenuItem).Checked Then
                MessageBox.Show("There must be at least one column in the orders window.", "Cannot Hide Column", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                CType(sender, System.Windows.Forms.ToolStripMenuItem).Checked = True
                Return
            End If

            'save to database
            IXTETOR.Config.ListViews.UpdateColumnVisible(gCurrentUser.PelviriaUserId,
                                                CInt(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag),
                                                CType(sender, System.Windows.Forms.ToolStripMenuItem).Checked)

            'refresh columns collection
            InitialiseListViewColumnSorter()
            ' The chooser item's Tag is the ColumnId, so the server update changes just that
            ' column. Columns is then reloaded so the rebuild below reflects the saved visibility.
            Columns = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, 3)

            ' reload columns
            Me.ListView1.Columns.Clear()
            ' The existing comment refers to the virtual-item cache: after the headers change,
            ' every cached row has the wrong number of subitems, and the reset below drops those
            ' rows.
            Me.ListView1.Items.Clear() 'to prevent ListView_RetrieveVirtualItem failing to rebuild cache

            ' Recreating the headers also refills MenuItemsSortedList; the menu items already
            ' shown keep their own checked state and are not rebuilt.
            CreateListViewColumns()
            ResetListView()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    UpdateStatusBar  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub UpdateStatusBar(ByVal SearchString As String,
                                ByVal StatusId As Integer?,
                                ByVal Invoiced As Boolean?,
                                ByVal Paid As Boolean?,
                                ByVal Year As Integer?)

        Try

            ' Shows the record count and, for each of the Net, tax and Gross columns that is on
            ' screen, a total for the current filters fetched from the server.
            Me.Cursor = Cursors.WaitCursor

            ' Assigning Nothing to a Decimal gives 0, so when no rows match the totals show as
            ' "0.00" without a server call.
            Dim dNet As Decimal = Nothing
            Dim dTax As Decimal = Nothing
            Dim dGross As Decimal = Nothing

            StatusBar1.Panels(1).Text = String.Empty
            StatusBar1.Panels(2).Text = String.Empty
            StatusBar1.Panels(3).Text = String.Empty

            StatusBar1.Panels(1).BorderStyle = StatusBarPanelBorderStyle.None
            StatusBar1.Panels(2).BorderStyle = StatusBarPanelBorderStyle.None
            StatusBar1.Panels(3).BorderStyle = StatusBarPanelBorderStyle.None

            ' Uses the ListView's item count; for this virtual list that is the VirtualListSize
            ' set by SetListViewSize.
            StatusBar1.Panels(0).Text = "Showing " & CInt(ListView1.Items.Count) & " records"

            StatusBar1.Panels(1).Text = String.Empty
            StatusBar1.Panels(2).Text = String.Empty
            StatusBar1.Panels(3).Text = String.Empty

            ' The total queries are made only when this count is above zero, and only for columns
            ' that are on screen.
            Dim results = IXTETOR.Orders.VirtualListViewItemsCount(SearchString, StatusId, Invoiced, Paid, Year)
            ' Columns are found by header text, so a total appears only if its column is visible;
            ' for example hiding the Gross column leaves the third panel empty.
            For intColIndex As Integer = 0 To ListView1.Columns.Count - 1
                If ListView1.Columns(intColIndex).Text = "Net" Then
                    If ListView1.Columns(intColIndex).Index > -1 Then
                        If results > 0 Then
                            dNet = IXTETOR.Orders.VirtualListViewDataNet(SearchString, StatusId, Invoiced, Paid, Year)
                        Else
                            dNet = Nothing
                        End If
                        StatusBar1.Panels(1).Text = "Total Net: " & Format(dNet, "0.00")
                    End If
                End If
                ' The tax column's header text is _taxName, set in CreateListViewColumns, so
                ' matching on it finds the VAT column.
                If ListView1.Columns(intColIndex).Text = _taxName Then
                    If ListView1.Columns(intColIndex).Index > -1 Then
                        If results > 0 Then
                            dTax = IXTETOR.Orders.VirtualListViewDataTax(SearchString, StatusId, Invoiced, Paid, Year)
                        Else
                            dTax = Nothing
                        End If
                        StatusBar1.Panels(2).Text = "Total " & IXTETOR.Config.Finance.RegionCurrencyTaxName & ": " & Format(dTax, "0.00")
                    End If
                End If
                If ListView1.Columns(intColIndex).Text = "Gross" Then
                    If ListView1.Columns(intColIndex).Index > -1 Then
                        If results > 0 Then
                            dGross = IXTETOR.Orders.VirtualListViewDataGross(SearchString, StatusId, Invoiced, Paid, Year)
                        Else
                            dGross = Nothing
                        End If
                        StatusBar1.Panels(3).Text = "Total Gross: " & Format(dGross, "0.00")
                    End If
                End If
            Next intColIndex

        Catch ex As Exception
            ' Errors are shown only while a debugger is attached; otherwise the status bar is left
            ' as far as it got.
            If System.Diagnostics.Debugger.IsAttached Then
                MessageBox.Show("UpdateStatusBar() " & ex.Message)
            End If
        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    DoColouring  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub DoColouring(ByRef lvi As Windows.Forms.ListViewItem)
        'New requirement - show late payers in red - would have preferred red background but
        'this isnt possible with columns turned on for the listview.
        'Only show red if the job is to be invoiced.

        If PaymentLate Then
            ' Late payment means invoiced but not paid: an invoiced, unpaid order is drawn in red,
            ' while an unpaid order that was never invoiced stays black.
            lvi.ForeColor = Color.Red
        End If

        ' Runs after the late-payment check, so a cancelled order is always gray with strikeout
        ' even if it is also late.
        If Cancelled Then
            lvi.Font = New Font(lvi.Font, FontStyle.Strikeout)
            lvi.ForeColor = Color.Gray
        End If
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    DoColouring  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub DoColouring(ByRef lvi As Windows.Forms.ListViewItem.ListViewSubItem)
        'New requirement - show late payers in red - would have preferred red background but
        'this isnt possible with columns turned on for the listview.
        'Only show red if the job is to be invoiced.

        If PaymentLate Then
            lvi.ForeColor = Color.Red
        End If

        ' Subitems need their own styling because every row sets UseItemStyleForSubItems to False,
        ' so the item's colour and font do not carry over to them.
        If Cancelled Then
            lvi.Font = New Font(lvi.Font, FontStyle.Strikeout)
            lvi.ForeColor = Color.Gray
        End If
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    ListView1_ColumnReordered  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub ListView1_ColumnReordered(ByVal sender As Object, ByVal e As ColumnReorderedEventArgs) _
            Handles ListView1.ColumnReordered
        ' Saves the moved column's new position for list 3. When a column moves right, the
        ' reported index is raised by one before saving; for example a move from display index 1
        ' to 3 is saved as 4, while a move from 3 to 1 is saved as 1.
        Try
            'Get new display index
            Dim columnNewIndex As Integer = 0

            'if we are going from left to right agaist the current order - ie up the display order then
            'we need to add one to the NewDisplayIndex that is given to us.
            If e.OldDisplayIndex < e.NewDisplayIndex Then
                ' The ListView reports the position after the column is taken out of the list.
                columnNewIndex = e.NewDisplayIndex + 1
            Else
                columnNewIndex = e.NewDisplayIndex
            End If

            ' The header's Tag is the ColumnId set in CreateListViewColumns.
            IXTETOR.Config.ListViews.UpdateColumnOrder(gCurrentUser.PelviriaUserId,
                                                   3,
                                                   CInt(e.Header.Tag), columnNewIndex)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    ListView1_ColumnWidthChanged  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnWidthChangedEventArgs) _
            Handles ListView1.ColumnWidthChanged
        Try
            ' Skips saving while the form is still loading, so the widths applied when headers are
            ' created are not written back.
            If Not _Initialised Then
                Return
            End If

            ' Keeps a column at least 10 logical units wide so it stays visible and can be dragged
            ' wider; at 144 DPI a column dragged to 12 pixels (8 logical) is reset to 15 pixels.
            If Me.DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width) < 10 Then
                ListView1.Columns(e.ColumnIndex).Width = Me.LogicalToDeviceUnits(10)
            End If

            ' Widths are saved in logical units so they restore at the same apparent size on any
            ' DPI.
            IXTETOR.Config.ListViews.UpdateColumnWidth(gCurrentUser.PelviriaUserId, CInt(ListView1.Columns(e.ColumnIndex).Tag), Me.DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width))

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    ListView1_DoubleClick  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.DoubleClick
        OpenOrder()
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    CopyOrder  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub CopyOrder()
        Try
            ' The selected index is a row index, and the order number comes from the cached item's
            ' Tag.
            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No order selected", "Copy Selected Order", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor paint before the server call blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()

            Dim selectedIndex As Integer
            selectedIndex = ListView1.SelectedIndices(0)

            ' Copies the order on the server under the current user. The cache lookup assumes the
            ' selected row has been built, which is true for any row the user could see and
            ' select.
            IXTETOR.Orders.Copy(CInt(ListviewCache(selectedIndex).Tag), gCurrentUser.PelviriaUserId)

            ' Recounts rows so the new copy appears.
            ResetListView()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    tsbAddOrder_Click  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tsbAddOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbAddOrder.Click

        AddNewOrder()

    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    AddNewOrder  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub AddNewOrder()
        ' When no orders exist yet, the user sets the starting order number first; cancelling that
        ' dialog aborts the new order, and confirming it sets gOrdersPresent so the dialog is not
        ' shown again.
        If Not gOrdersPresent Then 'First order so allow user to set starting number
            Dim FirstOrder As New frmChangeOrderQuoteNumber
            FirstOrder.CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrFirst
            If FirstOrder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                FirstOrder.Dispose()
                gOrdersPresent = True
            Else
                FirstOrder.Dispose()
                Exit Sub
            End If
        End If

        ' The order form is modeless and owned by the main form, so the list is not refreshed when
        ' the new order is saved.
        Dim frm As New OrderForm
        frm.FormCreateReason = FormCreateReasons.fcrNew
        frm.Owner = gMainForm
        frm.Show()

    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    tsbSearch_Click  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tsbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSearch.Click
        ' The search text is applied only on the button or Enter, not on every keystroke, because
        ' each apply reloads the count and totals from the server.
        _FindFilter = Me.txtSearch.Text
        ResetListView()
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    tscbxYear_SelectedIndexChanged  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tscbxYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tscbxYear.SelectedIndexChanged

        ' A blank or non-numeric year clears the year filter, so every year is shown; otherwise
        ' the selected text is the year number.
        If Me.tscbxYear.Text = String.Empty Then
            _YearFilter = Nothing
        Else
            If IsNumeric(Me.tscbxYear.Text) Then
                _YearFilter = CInt(Me.tscbxYear.Text)
            Else
                _YearFilter = Nothing
            End If
        End If
        If _Initialised Then
            ResetListView()
        End If
    End Sub


    '---------------------------------------------------------------------------------
    ' Method:    tscbxStatus_SelectedIndexChanged  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tscbxStatus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tscbxStatus.SelectedIndexChanged

        ' A blank entry clears the status filter. Any other entry uses the StatusId of the
        ' selected StatusData, so the "All Active Jobs" entry gives -1.
        If Me.tscbxStatus.Text = "All Active Orders" Then
            _StatusFilter = -1
        Else
            If Me.tscbxStatus.Text = String.Empty Then
                _StatusFilter = Nothing
            Else
                ' The cast needs the selected item to be a StatusData, which holds once the combo
                ' is bound to _orderStatuses.
                Dim status = CType(sender.SelectedItem, IXTETOR.Orders.Statuses.StatusData)
                _StatusFilter = status.StatusId
            End If
        End If
        If _Initialised Then
            ResetListView()
        End If

    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    txtSearch_KeyPress  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles txtSearch.KeyPress
        ' Enter applies the search. Handled is set so the text box does not also process the key.
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
            _FindFilter = Me.txtSearch.Text
            ResetListView()
        End If
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    tsbOpenOrder_Click  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tsbOpenOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenOrder.Click
        OpenOrder()
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    OpenOrder  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub OpenOrder()

        Dim form As Form
        Try
            ' Starts a named stopwatch and logs its first event for timing how long an order takes
            ' to open.
            IXTETOR.Performance.CreateStopwatch("OpenOrder")
            IXTETOR.Performance.AddEvent("OpenOrder", "Initialising...")

            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No order selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Remembered so that ResetListView can reselect this row after the list is reloaded.
            _SelectedItem = ListView1.SelectedIndices(0)

            'Check order isnt already open
            For Each form In Application.OpenForms
                ' Looks for an open window whose title contains "Order" and the order number as a
                ' whole number: the lookarounds reject neighbouring digits, so order 12 does not
                ' match a window for order 123 or 312. A match is restored if minimised and
                ' brought forward instead of opening a second copy.
                If (form.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(form.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(CStr(ListviewCache(_SelectedItem).Tag)) & "(?!\d)")) Then
                    If form.WindowState = FormWindowState.Minimized Then form.WindowState = FormWindowState.Normal
                    form.BringToFront()
                    Exit Sub
                End If
            Next

            'Open the order as its not already  been opened
            Dim frm As New OrderForm

            ' Opens the order chosen through the cached row's Tag in edit mode, owned by the main
            ' form.
            frm.OrderNo = CInt(ListviewCache(_SelectedItem).Tag)

            frm.FormCreateReason = FormCreateReasons.fcrEdit

            frm.Owner = gMainForm

            frm.Show()
        Catch ex As Exception
            MessageBox.Show("Error opening order." & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    tscbxInvoiced_SelectedIndexChanged  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tscbxInvoiced_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tscbxInvoiced.SelectedIndexChanged

        ' Maps the invoiced combo to a three-state filter: "Invoiced" is True, "Not Invoiced" is
        ' False, and a blank or any other text is Nothing, meaning no filter.
        If Me.tscbxInvoiced.Text = String.Empty Then
            _InvoicedFilter = Nothing
        ElseIf Me.tscbxInvoiced.Text = "Invoiced" Then
            _InvoicedFilter = True
        ElseIf Me.tscbxInvoiced.Text = "Not Invoiced" Then
            _InvoicedFilter = False
        Else
            _InvoicedFilter = Nothing
        End If

        If _Initialised Then
            ResetListView()
        End If
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    tccbxPaid_SelectedIndexChanged  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub tccbxPaid_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tscbxPaid.SelectedIndexChanged

        ' Same three-state mapping for payment: "Paid" is True, "Unpaid" is False, anything else
        ' is Nothing.
        If Me.tscbxPaid.Text = String.Empty Then
            _PaidFilter = Nothing
        ElseIf Me.tscbxPaid.Text = "Paid" Then
            _PaidFilter = True
        ElseIf Me.tscbxPaid.Text = "Unpaid" Then
            _PaidFilter = False
        Else
            _PaidFilter = Nothing
        End If
        If _Initialised Then
            ResetListView()
        End If
    End Sub


    Private Sub CopyOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CopyOrderToolStripMenuItem.Click

        CopyOrder()
    End Sub

    Private Sub AddNewOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles AddNewOrderToolStripMenuItem.Click

        AddNewOrder()
    End Sub

    Private Sub OpenSelectedOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles OpenSelectedOrderToolStripMenuItem.Click

        OpenOrder()
    End Sub

    Private Sub tsbResetSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbResetSearch.Click

        Me.txtSearch.Text = String.Empty
        _FindFilter = ""

        ResetListView()
    End Sub

    Private Sub CreateCopyOfSelectedOrderToolStripMenuItem_Click(ByVal sender As System.Object,
                                                                 ByVal e As System.EventArgs) _
        Handles CreateCopyOfSelectedOrderToolStripMenuItem.Click

        CopyOrder()
    End Sub

    Private Sub ToolStrip1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles ToolStrip1.MouseWheel

        ' While the status combo has focus, the wheel event over the toolbar is marked handled so
        ' the wheel does not step through the statuses, each of which would reload the list.
        If Me.tscbxStatus.Focused Then
            CType(e, HandledMouseEventArgs).Handled = True
        End If

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton1.Click

        CopyOrder()
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    RecolourListview
    ' Class:     frmOrders
    '----------------------------------------------------------------------------------
    Private Sub RecolourListView()
    End Sub

    '---------------------------------------------------------------------------------
    ' Method:    InitialiseListViewColumnSorter  
    ' Class:     frmOrders
    '---------------------------------------------------------------------------------
    Private Sub InitialiseListViewColumnSorter()
        ' Builds a fresh sorter holding the data type name of each visible column for list 3, in
        ' the order the server returns them.
        _lvwColumnSorter = New ListViewColumnSorter

        ' This is a separate server call from the one that fills Columns, so both must ask for
        ' list 3 to describe the same columns.
        Dim cols = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, 3)
        For Each data As IXTETOR.Config.ListViews.ListViewColumnData In cols
            If data.ColumnVisible Then _lvwColumnSorter.ColumnTypes.Add(data.DataTypeName)
        Next
    End Sub

    ''' <summary>
    ''' Puts the window at the top-left corner with a 972 by 493 client area.
    ''' </summary>
    Private Sub RestoreWindowSizeDefaults()
        Me.Location = New Point(0, 0)
        Me.ClientSize = New Size(972, 493)
    End Sub

    Public Sub RestoreWindowPosition()
        ' Saved geometry exists only after the form has been closed once, because the Closed
        ' handler sets this flag; until then the designer size and position are kept.
        If My.Settings.frmOrdersWindowsettingsSavedForFirstTime Then

            Dim WindowSizer As New Pelviria.WPF.Framework.Views.WinFormsWindowSizer
            WindowSizer.Restore(Me, My.Settings.frmOrdersWindowSize, My.Settings.frmOrdersWindowLocation, My.Settings.frmOrdersWindowState)
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles ListView1.SelectedIndexChanged

        ' Clearing the selection raises this event with nothing selected, which is ignored.
        If ListView1.SelectedIndices.Count = 0 Then Exit Sub
        _selectedItemIndex = ListView1.SelectedIndices(0)
        ' Refreshes the purchase history for the new selection; it does nothing unless that tab is
        ' showing.
        UpdatePurchaseHistory()
    End Sub

    Private Sub tsbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbHelp.Click

        AquilaControls.PelviriaHelpButton.LaunchHelp("https://www.vendor.example/Help/orders_and_quotes")

    End Sub

    Private Sub tscbxStatus_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles tscbxStatus.DropDown
        ' Fills the status list the first time it is opened, while the combo still holds its
        ' starting items; _Initialised is cleared so the selection change made while filling does
        ' not reload the orders.
        If Me.tscbxStatus.Items.Count <= 2 Then
            Try
                Me.Cursor = Cursors.WaitCursor
                _Initialised = False
                PopulateOrderStatusDDL()
                _Initialised = True
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ChooseColumnsToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles ChooseColumnsToolStripMenuItem.DropDownOpening
        ' Builds the column chooser the first time it opens, while it holds only its single
        ' placeholder item.
        If Me.ChooseColumnsToolStripMenuItem.DropDownItems.Count <= 1 Then
            ' Only add columns that the user is allowed to see.

            CreateColumnsMenu()
        End If
    End Sub

    Private Sub CreateColumnsMenu()
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Keys come in ascending ColumnId order. Each item is checked from the column's
            ' visibility and tagged with its ColumnId for ShowHideColumnMenu_Click.
            For Each key As Object In Me.MenuItemsSortedList.Keys
                Dim MenuItemName As Integer = CInt(key)

                Dim ToolStripMenuItem1 = CType(Me.ChooseColumnsToolStripMenuItem.DropDownItems.Add(
                                                    CType(Me.MenuItemsSortedList(MenuItemName), MenuValues).Text), ToolStripMenuItem)
                ToolStripMenuItem1.CheckOnClick = True
                ToolStripMenuItem1.Checked = CType(Me.MenuItemsSortedList(MenuItemName), MenuValues).ColumnVisible
                ToolStripMenuItem1.Tag = MenuItemName
                AddHandler ToolStripMenuItem1.Click, AddressOf ShowHideColumnMenu_Click

                ' Each column name is tied to one permission; a column name not listed here stays
                ' enabled. A disabled item gets a tooltip saying why.
                Select Case CType(Me.MenuItemsSortedList(MenuItemName), MenuValues).Name
                    Case "OrderNo"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_ORDER_NO")
                    Case "CustomerRef"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_CUSTOMER_REF")
                    Case "DateRaised"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_DATE_RAISED")
                    Case "DateOrdered"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_DATE_ORDERED")
                    Case "Company"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_COMPANY")
                    Case "FirstName"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_FIRSTNAME")
                    Case "Surname"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_SURNAME")
                    Case "Status"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_STATUS")
                    Case "DateDue"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_DATE_DUE")
                    Case "OrderType"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_ORDER_TYPE")
                    Case "Comments"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_COMMENTS")
                    Case "Paid"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_PAID")
                    Case "Invoiced"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_INVOICED")
                    Case "DateInvoiced"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_DATE_INVOICED")
                    Case "DatePaid"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_DATE_PAID")
                    Case "Net"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_NET_VALUE")
                    Case "DueTime"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_TIME_DUE")
                    Case "Scheduled"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_SCHEDULED")
                    Case "Duration"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_DURATION")
                    Case "VAT"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_VAT_VALUE")
                    Case "Gross"
                        ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId,
                                                                                     "ALLOW_ORDERS_COLUMN_GROSS_VALUE")
                End Select
                If Not ToolStripMenuItem1.Enabled Then ToolStripMenuItem1.ToolTipText = "You do not have permission to view this column."
            Next key

        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' New items are appended after the placeholder, so it is still at index 0 when removed.
        Me.ChooseColumnsToolStripMenuItem.DropDownItems.RemoveAt(0) 'Remove 'Please wait - Loading...' text item.

    End Sub

    Private Sub RemoveMenuHandlers()
        ' Detaches the click handlers added in CreateColumnsMenu when the form closes.
        For Each MenuItem As Windows.Forms.ToolStripMenuItem In Me.ChooseColumnsToolStripMenuItem.DropDownItems
            RemoveHandler MenuItem.Click, AddressOf Me.ShowHideColumnMenu_Click
        Next
    End Sub

    Private Sub tscbxYear_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles tscbxYear.DropDown

        ' Adds the earlier years the first time the list is opened, while it still holds only the
        ' blank entry and the current year. Counting down from last year to the company start
        ' year, a start year three years back adds three entries, newest first.
        If Me.tscbxYear.Items.Count <= 2 Then

            Try
                Me.Cursor = Cursors.WaitCursor
                _Initialised = False
                For intLoop As Integer = CInt(Now.Year - 1) To IXTETOR.Config.CompanyStartYear Step -1
                    Me.tscbxYear.Items.Add(intLoop.ToString)
                Next
                _Initialised = True
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the virtual list size to the server's row count for the current filters; the ListView
    ''' then asks only for rows inside this range.
    ''' </summary>
    Private Sub SetListViewSize()
        Dim results = IXTETOR.Orders.VirtualListViewItemsCount(_FindFilter,
                                                           _StatusFilter,
                                                           _InvoicedFilter,
                                                           _PaidFilter,
                                                           _YearFilter)
        ' The record count panel is also updated here, before UpdateStatusBar recomputes it.
        Me.ListView1.VirtualListSize = results
        Me.StatusBarPanel1.Text = "Showing " & results & " records"

    End Sub

    'Executes if listview has Virtual Mode = True because values are retrieved only when needed (when displayed)
    Private SortDirection As SortDirections = SortDirections.sdDesc
    ''' <summary>
    ''' Raised by the ListView for the range of rows it is about to show, and called directly by
    ''' RetrieveVirtualItem for a single missing row. Rows already in the cache are kept; missing
    ''' rows are fetched from the server as one block and built in the order of Columns.
    ''' </summary>
    Private Sub ListView1_CacheVirtualItems(ByVal sender As Object, ByVal e As System.Windows.Forms.CacheVirtualItemsEventArgs) Handles ListView1.CacheVirtualItems
        Try

            Me.Cursor = Cursors.WaitCursor
            Dim showTaxScreens = IXTETOR.Config.Finance.IsVATRegistered

            ' A Nothing cache means the list was reset, so the row count is fetched again before
            ' any rows are built.
            If ListviewCache Is Nothing Then
                ListviewCache = New Dictionary(Of Integer, ListViewItem)
                SetListViewSize()
            End If

            ' If every row in the range is already cached there is no server call. For a range of
            ' 20 to 40, one missing row causes the whole block to be fetched, but only the rows
            ' not yet cached are built.
            Dim AllOk As Boolean = True
            For x As Integer = e.StartIndex To e.EndIndex
                If Not ListviewCache.ContainsKey(x) Then
                    AllOk = False
                    Exit For
                End If
            Next
            ' The existing comment below refers to the item cache; the ListView itself only holds
            ' a virtual size, and the sorter is detached.
            If AllOk Then Exit Sub

            'If we are here then the listview cache is incomplete and must be repopulated.

            'Clear out the cache because we KNOW it is incomplete
            Me.ListView1.ListViewItemSorter = Nothing
            Me.ListView1.Items.Clear()

            ' Asks for rows starting at StartIndex, passing EndIndex + 1 as the second bound, with
            ' the current filters, sort column, direction and user. The returned rows are matched
            ' to row indexes by position, starting at StartIndex.
            Dim values As List(Of IXTETOR.Orders.ListView) = IXTETOR.Orders.VirtualListViewData(e.StartIndex, e.EndIndex + 1,
                                                                                        _FindFilter,
                                                                                        _StatusFilter,
                                                                                        _InvoicedFilter,
                                                                                        _PaidFilter,
                                                                                        _YearFilter,
                                                                                        SortColumn,
                                                                                        SortDirection, gCurrentUser.PelviriaUserId)

            ' Alternating colours set here are overwritten after the row is built, based on the
            ' absolute row index.
            Dim evenRow = True
            Dim iCount As Integer = e.StartIndex

            For Each data As IXTETOR.Orders.ListView In values
                ' Rows already cached are skipped but still counted, so the next row keeps its
                ' correct index.
                If ListviewCache.ContainsKey(iCount) Then
                    iCount += 1
                    Continue For
                End If

                'Listview is a List of ListViewItems - the first of which contains column[0]
                'Subsequent Column values are held as a Subitems collection.
                'The first Added Subitem belongs to column 2

                Dim itm As New ListViewItem
                ' Every cell gets the list's font explicitly, because UseItemStyleForSubItems is
                ' False below and each subitem is styled separately.
                itm.Font = ListView1.Font

                If evenRow Then
                    itm.BackColor = Color.FromArgb(186, 237, 255)
                Else
                    itm.BackColor = Color.White
                End If
                evenRow = Not evenRow
                itm.UseItemStyleForSubItems = False

                ' Set per row before any cell is built, so every DoColouring call on this row sees
                ' this row's status.
                Cancelled = (data.OrderStatus = "Cancelled")
                ' Missing Paid or Invoiced values count as False, so only an invoiced and unpaid
                ' row is late.
                PaymentLate = ((Not data.Paid.GetValueOrDefault()) And data.Invoiced.GetValueOrDefault())

                ' The first visible column goes into the item's own Text and every later one
                ' becomes a subitem, matching the header order from CreateListViewColumns.
                Dim blnFirstRun As Boolean = True
                For Each col As IXTETOR.Config.ListViews.ListViewColumnData In Columns
                    ' The same tax-column rule as CreateListViewColumns; skipping these here keeps
                    ' every later cell under the right header.
                    If Not showTaxScreens AndAlso (col.Name = "VAT" Or col.Name = "Gross") Then 'skip tax columns where not VAT regsiterd
                        Continue For
                    End If

                    Dim tmpsub As ListViewItem.ListViewSubItem
                    If col.ColumnVisible Then

                        Select Case col.Name

                            Case "OrderNo"
                                If blnFirstRun Then
                                    itm.Text = CStr(data.OrderNo)
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    tmpsub = itm.SubItems.Add(CStr(data.OrderNo))
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "CustomerRef"
                                If blnFirstRun Then
                                    itm.Text = CStr(data.CustomerRef)
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    tmpsub = itm.SubItems.Add(CStr(data.CustomerRef))
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            ' Date columns use the short date format. An empty value still adds an
                            ' empty subitem so the cells after it stay in their columns.
                            Case "DateRaised"
                                If blnFirstRun Then
                                    If data.DatePlaced.HasValue Then
                                        itm.Text = String.Format("{0:d}", data.DatePlaced)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.DatePlaced.HasValue Then
                                        tmpsub = itm.SubItems.Add(String.Format("{0:d}", data.DatePlaced))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "DateOrdered"
                                If blnFirstRun Then
                                    If data.DateOrdered.HasValue Then
                                        itm.Text = String.Format("{0:d}", data.DateOrdered)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.DateOrdered.HasValue Then
                                        tmpsub = itm.SubItems.Add(String.Format("{0:d}", data.DateOrdered))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Company"
                                If blnFirstRun Then
                                    If data.Company IsNot Nothing Then
                                        itm.Text = CStr(data.Company)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.Company IsNot Nothing Then
                                        tmpsub = itm.SubItems.Add(CStr(data.Company))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "FirstName"
                                If blnFirstRun Then
                                    If data.FirstName IsNot Nothing Then
                                        itm.Text = CStr(data.FirstName)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.FirstName IsNot Nothing Then
                                        tmpsub = itm.SubItems.Add(CStr(data.FirstName))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Surname"
                                If blnFirstRun Then
                                    If data.Surname IsNot Nothing Then
                                        itm.Text = CStr(data.Surname)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.Surname IsNot Nothing Then
                                        tmpsub = itm.SubItems.Add(CStr(data.Surname))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Status"
                                If blnFirstRun Then
                                    If data.OrderStatus IsNot Nothing Then
                                        itm.Text = CStr(data.OrderStatus)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.OrderStatus IsNot Nothing Then
                                        tmpsub = itm.SubItems.Add(CStr(data.OrderStatus))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            ' The due date is shown only for scheduled orders, using DueDate and
                            ' falling back to DueDate2. The text is green when due today and red
                            ' when due on an earlier day of the current year; dates in earlier
                            ' years keep the default colour. Complete, On Hold, Quote Completed
                            ' and Cancelled orders go back to black.
                            Case "DateDue"
                                If blnFirstRun Then
                                    If data.Scheduled Then
                                        If data.DueDate.HasValue Then
                                            itm.Text = String.Format("{0:d}", data.DueDate)
                                            With data.DueDate.Value
                                                ' Compares day-of-year and year separately: a date
                                                ' that is day 95 of this year, viewed on day 100,
                                                ' turns red.
                                                If .DayOfYear = Now.DayOfYear And .Year = Now.Year Then itm.ForeColor = Color.Green
                                                If .DayOfYear < Now.DayOfYear And .Year = Now.Year Then itm.ForeColor = Color.Red
                                                If data.OrderStatus IsNot Nothing Then
                                                    If data.OrderStatus = "Complete" Or data.OrderStatus = "On Hold" Or data.OrderStatus = "Quote Completed" Or data.OrderStatus = "Cancelled" Then itm.ForeColor = Color.Black
                                                End If
                                            End With
                                        Else
                                            If data.DueDate2.HasValue Then
                                                itm.Text = String.Format("{0:d}", data.DueDate2)
                                                With data.DueDate2.Value
                                                    If .DayOfYear = Now.DayOfYear And .Year = Now.Year Then itm.ForeColor = Color.Green
                                                    If .DayOfYear < Now.DayOfYear And .Year = Now.Year Then itm.ForeColor = Color.Red
                                                End With
                                                If data.OrderStatus IsNot Nothing AndAlso (data.OrderStatus = "Complete" Or data.OrderStatus = "On Hold" Or data.OrderStatus = "Quote Completed" Or data.OrderStatus = "Cancelled") Then
                                                    itm.ForeColor = Color.Black
                                                End If
                                            Else
                                                itm.Text = ""
                                            End If
                                        End If
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    ' Unscheduled orders get an empty subitem so later columns
                                    ' stay aligned.
                                    If Not data.Scheduled Then
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                        tmpsub.BackColor = itm.BackColor
                                    Else
                                        If data.DueDate.HasValue Then
                                            tmpsub = itm.SubItems.Add(String.Format("{0:d}", data.DueDate))
                                            With data.DueDate.Value
                                                If .DayOfYear = Now.DayOfYear And .Year = Now.Year Then tmpsub.ForeColor = Color.Green
                                                If .DayOfYear < Now.DayOfYear And .Year = Now.Year Then tmpsub.ForeColor = Color.Red
                                                If data.OrderStatus IsNot Nothing Then
                                                    If data.OrderStatus = "Complete" Or data.OrderStatus = "On Hold" Or data.OrderStatus = "Quote Completed" Or data.OrderStatus = "Cancelled" Then tmpsub.ForeColor = Color.Black
                                                End If
                                            End With

                                        ElseIf data.DueDate2.HasValue Then
                                            tmpsub = itm.SubItems.Add(String.Format("{0:d}", data.DueDate2))
                                            With data.DueDate2.Value
                                                If .DayOfYear = Now.DayOfYear And .Year = Now.Year Then tmpsub.ForeColor = Color.Green
                                                If .DayOfYear < Now.DayOfYear And .Year = Now.Year Then tmpsub.ForeColor = Color.Red
                                                If data.OrderStatus IsNot Nothing AndAlso (data.OrderStatus = "Complete" Or data.OrderStatus = "On Hold" Or data.OrderStatus = "Quote Completed" Or data.OrderStatus = "Cancelled") Then tmpsub.ForeColor = Color.Black
                                            End With
                                        Else
                                            tmpsub = New ListViewItem.ListViewSubItem()
                                            itm.SubItems.Add(tmpsub)
                                        End If
                                    End If
                                    tmpsub.BackColor = itm.BackColor
                                    DoColouring(tmpsub)
                                End If

                            Case "OrderType"
                                If blnFirstRun Then
                                    If data.OrderType IsNot Nothing Then
                                        itm.Text = CStr(data.OrderType)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.OrderType IsNot Nothing Then
                                        tmpsub = itm.SubItems.Add(CStr(data.OrderType))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Comments"
                                If blnFirstRun Then
                                    If data.Comments IsNot Nothing Then
                                        itm.Text = CStr(data.Comments)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.Comments IsNot Nothing Then
                                        tmpsub = itm.SubItems.Add(CStr(data.Comments))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Paid"
                                If blnFirstRun Then
                                    If data.Paid = True Then
                                        itm.Text = "Yes"
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.Paid = True Then
                                        tmpsub = itm.SubItems.Add("Yes")
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Invoiced"
                                If blnFirstRun Then
                                    If data.Invoiced = True Then
                                        itm.Text = "Yes"
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.Invoiced = True Then
                                        tmpsub = itm.SubItems.Add("Yes")
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "DateInvoiced"
                                If blnFirstRun Then
                                    If data.DateInvoiced.HasValue Then
                                        itm.Text = String.Format("{0:d}", data.DateInvoiced)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.DateInvoiced.HasValue Then
                                        tmpsub = itm.SubItems.Add(String.Format("{0:d}", data.DateInvoiced))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "DatePaid"
                                If blnFirstRun Then
                                    If data.DatePaid.HasValue Then
                                        itm.Text = String.Format("{0:d}", data.DatePaid)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.DatePaid.HasValue Then
                                        tmpsub = itm.SubItems.Add(String.Format("{0:d}", data.DatePaid))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Net"
                                If blnFirstRun Then
                                    itm.Text = CStr(Format(data.Net, "0.00"))
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    tmpsub = itm.SubItems.Add(CStr(Format(data.Net, "0.00")))
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "DueTime"
                                If blnFirstRun Then
                                    If data.DueTime.HasValue Then
                                        itm.Text = String.Format("{0:t}", data.DueTime)
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.DueTime.HasValue Then
                                        tmpsub = itm.SubItems.Add(String.Format("{0:t}", data.DueTime))
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Scheduled"
                                If blnFirstRun Then
                                    If data.Scheduled = True Then
                                        itm.Text = "Yes"
                                    Else
                                        itm.Text = ""
                                    End If
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    If data.Scheduled = True Then
                                        tmpsub = itm.SubItems.Add("Yes")
                                    Else
                                        tmpsub = New ListViewItem.ListViewSubItem()
                                        itm.SubItems.Add(tmpsub)
                                    End If
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Duration"
                                ' A duration that is missing or formats as "0" is shown blank;
                                ' other values are formatted with up to two decimals.
                                Dim duration As String = IIf(String.IsNullOrEmpty(data.Duration), "0", Format(data.Duration, "0.##").ToString())
                                If blnFirstRun Then
                                    itm.Text = CStr(IIf(duration = "0", String.Empty, duration))
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    tmpsub = itm.SubItems.Add(IIf(duration = "0", String.Empty, duration))
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "VAT"
                                If blnFirstRun Then
                                    itm.Text = CStr(Format(data.Tax, "0.00"))
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    tmpsub = itm.SubItems.Add(CStr(Format(data.Tax, "0.00")))
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                            Case "Gross"

                                If blnFirstRun Then
                                    itm.Text = CStr(Format(data.Gross, "0.00"))
                                    itm.Name = col.Name
                                    DoColouring(itm)
                                Else
                                    tmpsub = itm.SubItems.Add(CStr(Format(data.Gross, "0.00")))
                                    tmpsub.Name = col.Name
                                    tmpsub.BackColor = itm.BackColor
                                    tmpsub.ForeColor = Color.Black
                                    tmpsub.Font = itm.Font
                                    DoColouring(tmpsub)
                                End If

                        End Select

                        ' Only visible columns clear the flag, so a hidden first column in the
                        ' list does not take the item's main text.
                        If blnFirstRun Then blnFirstRun = False

                    End If
                Next col

                ' The order number kept here is what CopyOrder, OpenOrder and
                ' UpdatePurchaseHistory read back from the cache.
                itm.Tag = data.OrderNo
                ' Stripes by absolute row index rather than by position in the block: row 4 is
                ' always light blue and row 5 always white, however the blocks are fetched.
                If iCount Mod 2 = 0 Then
                    itm.BackColor = Color.FromArgb(186, 237, 255)
                    For Each subitem As ListViewItem.ListViewSubItem In itm.SubItems
                        subitem.BackColor = Color.FromArgb(186, 237, 255)
                    Next
                Else
                    itm.BackColor = Color.White
                    For Each subitem As ListViewItem.ListViewSubItem In itm.SubItems
                        subitem.BackColor = Color.White
                    Next
                End If

                ' Dictionary.Add throws for a duplicate key; the ContainsKey check at the top of
                ' the loop skips indexes already cached.
                ListviewCache.Add(iCount, itm)
                iCount += 1

            Next data

            Me.ListView1.EndUpdate()

        Catch ex As Exception
            ' Any failure stops the building of further rows; rows already added stay cached.
            MessageBox.Show("Could not build list of orders - " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Serves each row from the cache. On a miss it builds that single row through
    ''' ListView1_CacheVirtualItems, and if the row is still missing it caches a blank placeholder,
    ''' because the ListView requires an item for every index it asks for.
    ''' </summary>
    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem
        'A cache hit, so get the ListViewItem from the cache instead of making a server call.
        Dim lvi As ListViewItem = Nothing

        ' ListviewCache is Nothing just after a reset, so the Nothing check comes before the
        ' lookup.
        If Not ListviewCache Is Nothing AndAlso ListviewCache.TryGetValue(e.ItemIndex, lvi) Then
            e.Item = lvi
        Else
            ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            If ListviewCache.TryGetValue(e.ItemIndex, lvi) Then
                e.Item = lvi
            Else
                ' The placeholder has a Tag of 0 and empty cells, and it stays in the cache until
                ' the next reset.
                e.Item = GetDummyListViewItem(e.ItemIndex)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a blank row with one empty cell per visible column and a Tag of 0, caches it under
    ''' the given index and returns it.
    ''' </summary>
    Private Function GetDummyListViewItem(ByVal StartIndex As Integer) As ListViewItem

        Dim itm As New ListViewItem
        Dim index As Integer = StartIndex
        itm.Tag = 0
        itm.UseItemStyleForSubItems = False

        'Listview is a List of ListViewitems
        'The first item contains the first column [Order Ref]
        'Subsequent Column values are held as a Subitems collection
        'The first Added Subitem belongs to column 2

        Dim blnFirstRun As Boolean = True
        For Each col As IXTETOR.Config.ListViews.ListViewColumnData In Columns
            If col.ColumnVisible Then
                If blnFirstRun Then
                    itm.Text = ""
                    itm.Name = ""
                Else
                    Dim tmpsub As ListViewItem.ListViewSubItem
                    tmpsub = itm.SubItems.Add("")
                    tmpsub.Name = col.Name
                End If
                blnFirstRun = False
            End If
        Next col

        ' Adding to the cache means a later request for this index returns the blank row without
        ' asking the server again.
        ListviewCache.Add(index, itm)
        Return itm

    End Function

    ''' <summary>
    ''' Column id sent to the server for ordering; it starts as 1 and is replaced by the clicked
    ''' header's ColumnId.
    ''' </summary>
    Private SortColumn As Integer = 1

    ''' <summary>
    ''' Each header click flips the direction, even when a different column is clicked, then stores
    ''' that header's ColumnId as the sort column. From the starting descending order, the first
    ''' click sorts ascending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        If SortDirection = SortDirections.sdAsc Then
            SortDirection = SortDirections.sdDesc
        Else
            SortDirection = SortDirections.sdAsc
        End If

        SortColumn = CInt(ListView1.Columns(e.Column).Tag)
        ResetListView()

    End Sub

    ''' <summary>
    ''' Applies the current filters and sort: clears the selection, drops the cache, fetches a new
    ''' row count, repaints, reselects a remembered row and updates the status bar totals. Every
    ''' filter, search, sort, copy and column change ends here.
    ''' </summary>
    Public Sub ResetListView()
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Clearing the selection first means selection indexes from the old result set are not
            ' applied to the new rows.
            ListView1.SelectedIndices.Clear()

            ' Dropping the cache makes CacheVirtualItems fetch a new count and rebuild every row
            ' on the next paint.
            If Not ListviewCache Is Nothing Then
                ListviewCache.Clear()
                ListviewCache = Nothing
            End If
            SetListViewSize()
            ListView1.Refresh()

            ' Index 0 is treated as no remembered row, so the first row is never reselected. If
            ' the old index no longer exists in the new results, the errors are ignored; either
            ' way the remembered index is cleared.
            If _SelectedItem > 0 Then
                Try
                    ListView1.EnsureVisible(_SelectedItem)
                    ListView1.Items(_SelectedItem).Selected = True
                Catch
                End Try
                _SelectedItem = 0
            End If

            ' Totals use the same filter values as the row count, so they describe the rows shown.
            UpdateStatusBar(_FindFilter, _StatusFilter, _InvoicedFilter, _PaidFilter, _YearFilter)

        Catch ex As Exception
            ' Failures are shown only under a debugger; otherwise the list keeps whatever state it
            ' reached.
            If System.Diagnostics.Debugger.IsAttached Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub tsbShowInfoPane_Click(sender As Object, e As EventArgs) _
        Handles tsbShowInfoPane.Click

        ' The info pane is collapsed when the button is unchecked, and the choice is saved for the
        ' next time the form is shown.
        Me.SplitContainer1.Panel2Collapsed = Not tsbShowInfoPane.Checked
        My.Settings.OrderInfoPaneVisible = tsbShowInfoPane.Checked
    End Sub

    ''' <summary>
    ''' The purchase history view hosted in the info pane, created on first use.
    ''' </summary>
    Private PurchaseReportView As PurchasesReportView

    ''' <summary>
    ''' Shows the purchase history of the selected order, but only while its tab is selected, so
    ''' hidden tabs do not query the server on every selection change.
    ''' </summary>
    Private Sub UpdatePurchaseHistory()

        If Not TabControl1.SelectedTab Is tpPurchaseHistory Then
            Exit Sub
        End If

        ' The view is resolved through the IoC container and created once; later calls only change
        ' the order it shows.
        If PurchaseReportView Is Nothing Then
            Dim viewFactory = IoC.Container.Resolve(Of IViewFactory)()
            PurchaseReportView = viewFactory.CreatePurchasesReportView(0, Views.Orders)
            PurchaseHistoryElementHost.Child = PurchaseReportView
        End If

        If ListView1.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        _SelectedItem = ListView1.SelectedIndices(0)

        ' Also sets OrderNo on the default OrderForm instance from the selected row.
        My.Forms.OrderForm.OrderNo = CInt(ListviewCache(_SelectedItem).Tag)

        ' Points the view at the selected order number taken from the cached row.
        PurchaseReportView.PublicViewModel.SetPrivateKey(CInt(ListviewCache(_SelectedItem).Tag))
    End Sub

    ''' <summary>
    ''' Entering the tab brings it up to date with the current selection, because selection changes
    ''' are ignored while it is hidden.
    ''' </summary>
    Private Sub tpPurchaseHistory_Enter(sender As Object, e As EventArgs) _
        Handles tpPurchaseHistory.Enter
        UpdatePurchaseHistory()
    End Sub

#Region "Handle form size / location settings"

    ''' <summary>
    ''' Saves the info pane split, window location, size and state, and sets the flag that lets
    ''' RestoreWindowPosition use them next time.
    ''' </summary>
    Private Sub frmOrders_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        My.Settings.OrderInfoPaneHeight = Me.SplitContainer1.SplitterDistance
        My.Settings.frmOrdersWindowLocation = Me.Location
        My.Settings.frmOrdersWindowSize = Me.Size
        My.Settings.frmOrdersWindowsettingsSavedForFirstTime = True
        My.Settings.frmOrdersWindowState = Me.WindowState
        My.Settings.Save()
        ' Detaches the column chooser handlers and clears the OrdersForm reference to this form.
        RemoveMenuHandlers()
        OrdersForm = Nothing
    End Sub

#End Region

#Region "DPI change logic"

    ''' <summary>
    ''' DPI changes arriving before the form has finished its first show are only logged; columns
    ''' created after that already use the current DPI.
    ''' </summary>
    Private Sub frmOrders_DpiChanged(sender As Object, e As DpiChangedEventArgs) _
        Handles MyBase.DpiChanged

        Tracer.Log("frmOrders_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    ''' <summary>
    ''' Only the ListView's row height and column widths are rescaled here, with redraw paused; the
    ''' toolbar sizes and fonts are set later in AfterDpiChange.
    ''' </summary>
    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)

        Tracer.Log("DoDpiScaling()")
        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        ' Redraw is paused so the columns are not repainted once per width change.
        SetRedraw(Me.ListView1, False)

        ' We are only going to scale the listview as the built in WinForms logic handles scaling of other form controls
        ' such as the toolstrip, menustrip, statusbars, etc...

        Dim scalingFactor = CSng(newDpiScaling / oldDpiScaling)
        Tracer.Log($"   scalingFactor:{scalingFactor}")

        ' The factor is new over old DPI, so moving from 96 to 144 DPI gives 1.5 and a 100-pixel
        ' column becomes 150 pixels.
        DoOrdersListViewDpi(scalingFactor)

        SetRedraw(Me.ListView1, True)

        Me.PerformLayout()

        Tracer.Log(
            $"   ComboBox Font Sizes - Status:{tscbxStatus.Font.Size}, Paid:{tscbxPaid.Font.Size}, Year:{tscbxYear.Font.Size}, Status Label:{SearchLabel.Font.Size}, StatusBar1:{StatusBar1.Font.Size}")

        ' AfterDpiChange is queued on the message loop so it runs after the layout triggered by
        ' the DPI change has finished.
        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))
    End Sub

    ''' <summary>
    ''' Reloads the list once the form is initialised, then resets the toolbar widths from the
    ''' logical constants and gives the combos and status bar the search label's font size so they
    ''' match after scaling.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()

        Tracer.Log("AfterDpiChange()")

        If _Initialised Then
            ResetListView()
        End If

        ' Widths are recomputed from logical constants rather than scaled from their current size,
        ' so repeated DPI changes do not add up rounding errors.
        tscbxInvoiced.Width = LogicalToDeviceUnits(InvoicedDropDownWidth)
        tscbxStatus.Width = LogicalToDeviceUnits(StatusDropDownWidth)
        tscbxYear.Width = LogicalToDeviceUnits(YearDropDownWidth)
        tscbxPaid.Width = LogicalToDeviceUnits(PaidDropDownWidth)

        StatusBar1.Height = LogicalToDeviceUnits(Pelviria.Shared.Styles.StatusBarHeight)
        _txtSearch.Width = LogicalToDeviceUnits(SearchBoxWidth)

        Tracer.Log(
            $"   ComboBox Font Sizes - Status:{tscbxStatus.Font.Size}, Paid:{tscbxPaid.Font.Size}, Year:{tscbxYear.Font.Size}, Status Label:{SearchLabel.Font.Size}, StatusBar1:{StatusBar1.Font.Size}")

        tscbxStatus.Font = New Font(tscbxStatus.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
        tscbxInvoiced.Font = New Font(tscbxInvoiced.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
        tscbxYear.Font = New Font(tscbxYear.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)

        tscbxPaid.Font = New Font(tscbxPaid.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
        StatusBar1.Font = New Font(SearchLabel.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)

        Tracer.Log(
            $"   ComboBox Font Sizes - Status:{tscbxStatus.Font.Size}, Paid:{tscbxPaid.Font.Size}, Year:{tscbxYear.Font.Size}, Status Label:{SearchLabel.Font.Size}, StatusBar1:{StatusBar1.Font.Size}")

    End Sub

    ''' <summary>
    ''' Sets the row height for the current DPI and multiplies each column width by the factor; a
    ''' 101-pixel column at 1.5 becomes 151 after integer conversion.
    ''' </summary>
    Private Sub DoOrdersListViewDpi(scalingFactor As Double)
        SetListViewHeight(ListView1, LogicalToDeviceUnits(Pelviria.Shared.Styles.ListViewItemHeight))
        For Each col As ColumnHeader In ListView1.Columns
            ' CInt rounds to the nearest integer, so widths can drift by a pixel over several DPI
            ' changes.
            col.Width = CInt(col.Width * scalingFactor)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Loads everything the list needs once the window is on screen: the tax name and column
    ''' definitions are fetched in parallel, then the columns, year filter and row height are set
    ''' and the first reset loads the rows. _Initialised is set only at the end so the filter
    ''' handlers do not reload the list while these defaults are being set.
    ''' </summary>
    Private Async Sub frmOrders_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Tracer.Log("frmOrders_Shown()")
        Try
            Cursor = Cursors.WaitCursor
            ' Both tasks write form fields from background threads; they are awaited before any
            ' code reads _taxName or Columns.
            Dim globalStart = Task.Run(Sub() _taxName = IXTETOR.Config.Finance.RegionCurrencyTaxName)
            Dim ordersStart = Task.Run(Sub() Columns = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, 3))

            tsbShowInfoPane.Checked = My.Settings.OrderInfoPaneVisible
            SplitContainer1.Panel2Collapsed = Not My.Settings.OrderInfoPaneVisible
            SplitContainer1.SplitterDistance = My.Settings.OrderInfoPaneHeight

            ' Changed while _Initialised is still False, so the status handler only records the
            ' filter and does not reload.
            tscbxStatus.SelectedIndex = 1
            ' Awaiting returns to the UI thread, so the control work below runs where WinForms
            ' requires it.
            Await Task.WhenAll(globalStart, ordersStart)

            ' Needs both _taxName and Columns, which is why it runs after the await.
            CreateListViewColumns()
            ' The year list starts with a blank entry (no year filter) and the current year; the
            ' year drop-down handler adds earlier years the first time it opens.
            tscbxYear.Items.Add(String.Empty)
            tscbxYear.Items.Add(Now.Year.ToString)
            tscbxYear.Text = Now.Year.ToString
            ' The filter is set directly because the year change handler's reload is blocked until
            ' _Initialised is True.
            _YearFilter = CInt(Now.Year.ToString)
            ' Row height must be set before the first reset so the first rows built are drawn at
            ' the scaled height.
            Me.SetListViewHeight(Me.ListView1, LogicalToDeviceUnits(Pelviria.Shared.Styles.ListViewItemHeight))
            ResetListView()

            UpdatePurchaseHistory()

            Me.txtSearch.Focus()
            ' From here on filter changes reload the list and column width changes are saved.
            _Initialised = True

        Catch ex As Exception
            Throw
        Finally
            UseWaitCursor = False
            Cursor = Cursors.Default
            ' Set even if loading failed, so later DPI changes rescale the list.
            _formShown = True
            Tracer.Log("   End frmOrders_Shown()")
        End Try
    End Sub

End Class
