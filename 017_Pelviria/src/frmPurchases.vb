' Shows a per-user, filterable list of purchases in a virtual-mode ListView. Rows are fetched from
' IXTETOR.Purchases in index ranges, built into ListViewItems, and cached by row index until
' ResetListView drops the cache. The filter combos, the search box and column-header clicks only
' update shared filter and sort fields and then call ResetListView. That recounts the rows and
' repaints, so RetrieveVirtualItem and CacheVirtualItems refill the cache from the new query.
' Column visibility, order and width come from per-user configuration, and the form writes header
' changes back to it. The Shown handler loads the tax name, the columns and the cancelled status
' id before the first reset, and the _initialised flag stops combo events from reloading the list
' while controls are still being filled.
Imports AquilaControls
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.WPF.Framework.Views
Imports Pelviria.Shared

''' <summary>
''' Inherits DpiAwareForm, whose DoDpiScaling and AfterDpiChange hooks are overridden below to
''' rescale the list and toolbar after the window's DPI changes.
''' </summary>
Public Class frmPurchases
    Inherits Classes.DpiAwareForm

    ''' <summary>
    ''' Toolbar widths are kept in logical units and converted in AfterDpiChange with
    ''' LogicalToDeviceUnits, so 120 becomes 180 device pixels at a 150% display scale.
    ''' </summary>
    Private Const SupplierDropDownWidth As Integer = 120
    Private Const StatusDropDownWidth As Integer = 120
    Private Const PaidDropDownWidth As Integer = 75
    Private Const YearDropDownWidth As Integer = 75
    Private Const SearchBoxWidth As Integer = 100

    ''' <summary>
    ''' Set only in the Shown handler's Finally block; DpiChanged does no scaling until then,
    ''' because the columns and toolbar have not been built yet.
    ''' </summary>
    Private _formShown As Boolean = False
    ''' <summary>
    ''' Filled by a background task in Shown and used as the header and menu text of the column
    ''' named "VAT", in place of that column's configured text.
    ''' </summary>
    Private TaxName As String = String.Empty
    ''' <summary>
    ''' Guards the combo SelectedIndexChanged handlers, the width-change handler and AfterDpiChange,
    ''' so that filling controls during start-up or while populating a drop-down does not reload the
    ''' list or persist widths. It is cleared around each population step and set again afterwards.
    ''' </summary>
    Private _initialised As Boolean = False
    ''' <summary>
    ''' Rebuilt by InitialiseListViewColumnSorter whenever column visibility changes;
    ''' CacheVirtualItems detaches any sorter because ordering comes from the query's SortColumn and
    ''' SortDirection instead.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Per-user column configuration for this list, in the order the row builder emits cells; it is
    ''' read by CreateListViewColumns, CacheVirtualItems and GetDummyListViewItem and is reloaded
    ''' after a visibility toggle.
    ''' </summary>
    Dim Columns As List(Of IXTETOR.Config.ListViews.ListViewColumnData) = Nothing
    ''' <summary>
    ''' Bound as the status combo's data source, with a blank "all statuses" entry inserted at index
    ''' 0.
    ''' </summary>
    Dim _PurchaseStatuses As List(Of IXTETOR.db.PurchaseStatus) = Nothing
    ''' <summary>
    ''' Bound as the supplier combo's data source, with a blank "all suppliers" entry inserted at
    ''' index 0.
    ''' </summary>
    Dim _Suppliers As List(Of IXTETOR.Suppliers.SupplierIdAndName) = Nothing
    ''' <summary>
    ''' Filter values passed unchanged to both the count query and the row query, so the virtual
    ''' list size and the fetched rows describe the same set. Nothing, or an empty search string,
    ''' means no restriction.
    ''' </summary>
    Dim _SearchFilter As String = String.Empty
    Dim _StatusFilter As Integer? = Nothing
    Dim _SupplierFilter As Integer? = Nothing
    Dim _YearFilter As Integer? = Nothing
    ''' <summary>
    ''' Set from the Paid combo: -1 for "Paid", 0 for "Unpaid", and Nothing for blank or any other
    ''' text.
    ''' </summary>
    Dim _PaidFilter As Integer? = Nothing

    ''' <summary>
    ''' Per-row state written just before each row's cells are built and read by DoColouring.
    ''' CancelledStatusId stays -1 until Shown loads the configured id.
    ''' </summary>
    Dim Cancelled As Boolean = False
    Dim CancelledStatusId As Integer = -1
    Dim PaymentLate As Boolean = False

    ''' <summary>
    ''' Row index remembered by OpenPurchase; ResetListView reselects it after a reload and then
    ''' sets it back to 0, so index 0 acts as "nothing to reselect".
    ''' </summary>
    Dim _SelectedItem As Integer = 0
    Dim SelectedItemIndex As Integer

    ''' <summary>
    ''' Sort direction passed to the row query as its numeric value, 0 for descending and 1 for
    ''' ascending.
    ''' </summary>
    Private Enum SortDirections
        sdDesc = 0
        sdAsc = 1
    End Enum


    ''' <summary>
    ''' Virtual-mode item cache keyed by absolute row index. ResetListView sets it to Nothing, and
    ''' the next CacheVirtualItems call recreates it, which also recounts the rows.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)

    ''' <summary>
    ''' The list opens sorted descending on the column whose ColumnId is 1; ColumnClick replaces
    ''' SortColumn with a header's Tag, which is a ColumnId.
    ''' </summary>
    Private SortDirection As SortDirections = SortDirections.sdDesc
    Private SortColumn As Integer = 1

    ''' <summary>
    ''' The saved window location goes to the base class before the designer builds controls. The
    ''' column sorter is built here from the current column configuration, before Shown loads
    ''' Columns.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ForceInitialDpiChange(My.Settings.frmPurchasesWindowLocation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitialiseListViewColumnSorter()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Size, location and state are restored only after a close has saved them at least once.
    ''' </summary>
    Private Sub frmPurchases_Load(sender As Object, e As EventArgs) Handles Me.Load
        RestoreWindowPosition()
    End Sub

    ''' <summary>
    ''' Exposes the row index that ResetListView reselects after reloading.
    ''' </summary>
    Public Property SelectedItem() As Integer
        Get
            Return _SelectedItem
        End Get
        Set(ByVal value As Integer)
            _SelectedItem = value
        End Set
    End Property

    Private Sub RestoreWindowPosition()
        ' The flag is set in the Closed handler, so on first use the designer's default size and
        ' position apply.
        If My.Settings.frmPurchasesWindowsettingsSavedForFirstTime Then
            Dim frmPurchasesWindowSizer As New WinFormsWindowSizer
            frmPurchasesWindowSizer.Restore(Me, My.Settings.frmPurchasesWindowSize,
                                            My.Settings.frmPurchasesWindowLocation,
                                            My.Settings.frmPurchasesWindowState)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the header columns and the "choose columns" menu from Columns. A header is added
    ''' only for visible columns, while a menu entry is added for every configured column, so hidden
    ''' columns can be switched back on. The VAT and Gross columns are skipped entirely unless the
    ''' company is VAT registered.
    ''' </summary>
    Private Sub CreateListViewColumns()
        ListView1.Columns.Clear()
        ChooseColumnsToolStripMenuItem.DropDownItems.Clear()

        ' Keyed by ColumnId so the menu lists columns in id order, whatever their display order. A
        ' repeated ColumnId would make SortedList.Add throw.
        Dim hashOnColumnId As New SortedList

        Dim col As IXTETOR.Config.ListViews.ListViewColumnData
        For Each col In Columns
            ' Without VAT registration, columns named "VAT" or "Gross" get neither a header nor a
            ' menu entry; every other column passes.
            If IXTETOR.Config.Finance.IsVATRegistered OrElse Not ((col.Name = "VAT") Or (col.Name = "Gross")) Then
                Dim header As System.Windows.Forms.ColumnHeader

                If col.ColumnVisible Then
                    Dim menuText As String = col.Text
                    If col.Name = "VAT" Then
                        menuText = TaxName
                    End If
                    ' The stored width is in logical units and is scaled to device pixels here,
                    ' and TextAlignType is parsed case-insensitively into a HorizontalAlignment. A
                    ' value that is not an enum name makes Enum.Parse throw.
                    header = ListView1.Columns.Add(menuText, Me.LogicalToDeviceUnits(col.ColumnWidth),
                                                   CType([Enum].Parse(GetType(HorizontalAlignment), col.TextAlignType, True),
                                                              HorizontalAlignment))

                    ' The header's Tag carries the ColumnId, which the width, reorder and sort
                    ' handlers read back to identify the column in configuration.
                    header.Tag = col.ColumnId
                End If

                Dim menuValues = New MenuValues()
                menuValues.ColumnVisible = col.ColumnVisible
                menuValues.Name = col.Name
                menuValues.Text = col.Text
                If col.Name = "VAT" Then
                    menuValues.Text = TaxName
                End If

                hashOnColumnId.Add(col.ColumnId, menuValues)
            End If

        Next

        For Each colId As Integer In hashOnColumnId.Keys
            Dim item As ToolStripMenuItem

            ' The menu item's Tag is the ColumnId, which ShowHideColumnMenu_Click passes to
            ' UpdateColumnVisible. Checked mirrors the stored visibility.
            item = DirectCast(ChooseColumnsToolStripMenuItem.DropDownItems.Add(DirectCast(hashOnColumnId(colId), MenuValues).Text), ToolStripMenuItem)
            item.CheckOnClick = True
            item.Checked = DirectCast(hashOnColumnId(colId), MenuValues).ColumnVisible
            item.Tag = colId
            ' The drop-down items are cleared at the start of each rebuild, so the handler is
            ' attached once per newly created item.
            AddHandler item.Click, AddressOf ShowHideColumnMenu_Click
            'turn off menu items which user is not permitted to use
            Select Case DirectCast(hashOnColumnId(colId), MenuValues).Name
                Case "PurchaseId"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_PURCHASE_NO")
                Case "DateCreated"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_CREATED")
                Case "DateOrdered"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_ORDERED")
                Case "DateReceived"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_RECEIVED")
                Case "DateInvoiced"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_INVOICED")
                Case "DateRequired"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_REQUIRED")
                Case "DateExpected"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_EXPECTED")
                Case "DatePaymentDue"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_PAYMENT_DUE")
                Case "DatePaid"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_DATE_PAID")
                Case "Paid"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_PAID")
                Case "Comments"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_COMMENTS")
                Case "Status"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_STATUS")
                Case "Supplier"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_SUPPLIER")
                Case "SupplierRef"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_SUPPLIER_REF")
                Case "SupplierInvoiceNo"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_SUPPLIER_INVOICE_NO")
                Case "PurchaseType"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_PURCHASE_TYPE")
                Case "PaymentTerms"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_PAYMENT_TERMS")
                Case "NotesToSupplier"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_NOTES_TO_SUPPLIER")
                Case "Net"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_NET_VALUE")
                Case "VAT"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_VAT_VALUE")
                Case "Gross"
                    item.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PURCHASES_COLUMN_GROSS_VALUE")
            End Select
            If Not item.Enabled Then item.ToolTipText = "You do not have permission to view this column."
        Next colId
        ' Zero headers can come from the user's configuration or from VAT filtering; the window
        ' still opens, and the user is told how to restore columns.
        If ListView1.Columns.Count = 0 Then
            MessageBox.Show(
                "You do not have any columns visible in this Window." & vbCrLf & vbCrLf & "Right click the Window to " &
                "choose which columns you want to view." & vbCrLf & vbCrLf & "Alternatively you can " &
                "get an Administrator to reset your Pelviria user permissions via the 'Manage Users' " &
                "Window which will restore your default columns.", "No Columns Visible", MessageBoxButtons.OK,
                MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Holds the menu text, name and visibility of one column between the two loops of
    ''' CreateListViewColumns.
    ''' </summary>
    Private Class MenuValues
        Public Name As String
        Public Text As String
        Public ColumnVisible As Boolean
    End Class

    ''' <summary>
    ''' The menu items use CheckOnClick, so Checked already holds the new state when this runs. The
    ''' change is saved to configuration, and then the sorter, the column list, the headers and the
    ''' rows are all rebuilt in that order so they agree with the saved state.
    ''' </summary>
    Public Sub ShowHideColumnMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Unchecking the last remaining header is refused, and the check mark is put back so
            ' the menu still matches the list.
            If ListView1.Columns.Count = 1 AndAlso Not DirectCast(sender, ToolStripMenuItem).Checked Then
                MessageBox.Show("There must be at least one column in the orders window.", "Cannot Hide Column", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DirectCast(sender, ToolStripMenuItem).Checked = True
                Exit Sub
            End If

            Dim colId As Object = DirectCast(sender, ToolStripMenuItem).Tag

            ' Turning on one of the listed date columns first asks for confirmation; Cancel leaves
            ' without saving the change.
            If (colId = IXTETOR.Config.ListViews.ListViewUserColumnIds.colDatesRequired Or colId = IXTETOR.Config.ListViews.ListViewUserColumnIds.colDatesRequired Or
                colId = IXTETOR.Config.ListViews.ListViewUserColumnIds.colDatesExpected) AndAlso
                DirectCast(sender, ToolStripMenuItem).Checked Then
                If Globals.PelviriaDlg.Show(("Warning, by enabling this column the Purchases window may load more slowly." & vbCrLf & vbCrLf &
                                 "Are you sure you want to display this column?"), "Performance Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, "Orders Main Window Confirm Column Selection", True, False, Nothing, "") = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            ' Saved before Columns is reloaded, so the reload on the next lines returns the new
            ' visibility.
            IXTETOR.Config.ListViews.UpdateColumnVisible(Globals.gCurrentUser.PelviriaUserId, CInt(DirectCast(sender, ToolStripMenuItem).Tag), DirectCast(sender, ToolStripMenuItem).Checked, Nothing)
            InitialiseListViewColumnSorter()
            Columns = IXTETOR.Config.ListViews.ListColumns(Globals.gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.PurchasesFormMainListView, Nothing)
            ' Items are cleared with the headers because the cached rows were built for the old
            ' column set; ResetListView then drops the cache and refetches.
            ListView1.Columns.Clear()
            ListView1.Items.Clear()
            CreateListViewColumns()
            ResetListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applied after a cell's own colours, so a late payment turns the text red, and a cancelled
    ''' purchase overrides that with grey strikeout text.
    ''' </summary>
    Private Sub DoColouring(ByRef lvi As ListViewItem)
        If PaymentLate Then lvi.ForeColor = Color.Red
        If Cancelled Then
            ' Builds a new Font from the existing one, so the strikeout keeps the family and size
            ' the caller set.
            lvi.Font = New Font(lvi.Font, FontStyle.Strikeout)
            lvi.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the item overload, for cells after the first, which keep their own style
    ''' because UseItemStyleForSubItems is off.
    ''' </summary>
    Private Sub DoColouring(ByRef lvi As ListViewItem.ListViewSubItem)
        If PaymentLate Then lvi.ForeColor = Color.Red
        If Cancelled Then
            lvi.Font = New Font(lvi.Font, FontStyle.Strikeout)
            lvi.ForeColor = Color.Gray
        End If
    End Sub


    ''' <summary>
    ''' Saves the dragged column's new position by ColumnId. When the column moves right, the saved
    ''' index is one past the new display index: from 1 to 3 saves 4, while from 3 to 1 saves 1.
    ''' </summary>
    Private Sub ListView1_ColumnReordered(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnReorderedEventArgs) Handles ListView1.ColumnReordered
        Try
            Dim newIndex As Integer = 0

            If e.OldDisplayIndex < e.NewDisplayIndex Then
                newIndex = e.NewDisplayIndex + 1
            Else
                newIndex = e.NewDisplayIndex
            End If
            IXTETOR.Config.ListViews.UpdateColumnOrder(Globals.gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.PurchasesFormMainListView,
                                      CInt(e.Header.Tag), newIndex, Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Widths are saved in logical units, so they stay DPI independent; at 150% a 150-pixel column
    ''' is stored as 100.
    ''' </summary>
    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        Try
            ' Column creation in Shown and rebuilds before Shown completes also raise this event,
            ' and those widths are not saved.
            If Not _initialised Then Exit Sub
            ' Widths below 10 logical units are forced up to 10. Setting Width raises this event
            ' again, and that inner call saves the clamped value.
            If DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width) < 10 Then
                ListView1.Columns(e.ColumnIndex).Width = Me.LogicalToDeviceUnits(10)
            End If
            IXTETOR.Config.ListViews.UpdateColumnWidth(Globals.gCurrentUser.PelviriaUserId, CInt(ListView1.Columns(e.ColumnIndex).Tag),
                                      DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width), Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        OpenPurchase()
    End Sub

    Private Sub tsbAddOrder_Click(sender As Object, e As EventArgs) Handles tsbNewPurchase.Click
        AddNewPurchase()
    End Sub

    ''' <summary>
    ''' Before the very first purchase, the purchase-number dialog is shown once; cancelling it
    ''' creates nothing, and accepting it sets the global flag so it is not shown again.
    ''' </summary>
    Private Sub AddNewPurchase()
        If Globals.gPurchasesPresent = False Then
            Dim p As New frmChangePurchaseNumber
            p.CreateReason = frmChangePurchaseNumber.CreateReasons.fcrFirst
            If p.ShowDialog <> DialogResult.OK Then
                p.Dispose()
                Exit Sub
            End If
            p.Dispose()
            Globals.gPurchasesPresent = True
        End If
        ' The purchase form is opened modeless and owned by the main form, so this list does not
        ' wait for it.
        Dim c As New PurchaseForm
        c.Reason = Globals.FormCreateReasons.fcrNew
        c.Owner = Globals.gMainForm
        c.Show()
    End Sub

    Private Sub tsbOpenOrder_Click(sender As Object, e As EventArgs) Handles tsbOpenPurchase.Click
        OpenPurchase()
    End Sub

    ''' <summary>
    ''' Opens the purchase for the first selected row, or brings an already open window for it to
    ''' the front.
    ''' </summary>
    Private Sub OpenPurchase()
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show("No purchase selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The remembered index lets ResetListView reselect this row after the next reload.
        _SelectedItem = ListView1.SelectedIndices(0)

        'check if form already open, if so then activate it
        For Each f As Form In System.Windows.Forms.Application.OpenForms
            ' Open forms are matched by title text containing "Purchase" and the row's purchase id
            ' taken from the cached item's Tag.
            If f.Text.Contains("Purchase") And f.Text.Contains(CStr(ListviewCache(_SelectedItem).Tag)) Then
                If f.WindowState = FormWindowState.Minimized Then
                    f.WindowState = FormWindowState.Normal
                End If
                f.BringToFront()
                Exit Sub
            End If
        Next

        ' The purchase id comes from the cached item's Tag, which CacheVirtualItems sets to
        ' PurchaseId.
        Dim c As New PurchaseForm
        c.PurchaseNo = CInt(ListviewCache(_SelectedItem).Tag)
        c.Reason = Globals.FormCreateReasons.fcrEdit
        c.Owner = Globals.gMainForm
        c.Show()
    End Sub

    Private Sub AddNewOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewOrderToolStripMenuItem.Click
        AddNewPurchase()
    End Sub

    Private Sub OpenSelectedOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenSelectedOrderToolStripMenuItem.Click
        OpenPurchase()
    End Sub

    ''' <summary>
    ''' While the supplier combo has focus, wheel events on the toolbar are marked handled so
    ''' scrolling does not change the selected supplier.
    ''' </summary>
    Private Sub ToolStrip1_MouseWheel(sender As Object, e As MouseEventArgs) Handles ToolStrip1.MouseWheel
        If tscbxSupplier.Focused Then
            CType(e, HandledMouseEventArgs).Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Alternates the item background between white and the tinted colour, starting with white for
    ''' the first item, and copies it to each cell.
    ''' </summary>
    Private Sub RecolourListView()
        Dim doRed As Boolean = True
        Dim lvw As ListViewItem
        For Each lvw In ListView1.Items
            If doRed Then
                lvw.BackColor = Color.White
            Else
                lvw.BackColor = Color.FromArgb(208, 252, 208)
            End If
            Dim sh As ListViewItem.ListViewSubItem
            For Each sh In lvw.SubItems
                sh.BackColor = lvw.BackColor
            Next
            doRed = Not (doRed)
        Next
    End Sub

    ''' <summary>
    ''' Reloads the supplier list and puts a blank entry first, which the SelectedIndexChanged
    ''' handler treats as no supplier filter. Binding happens only when the list is not empty.
    ''' </summary>
    Private Sub PopulateSupplierDDL()
        _Suppliers = IXTETOR.Suppliers.ListIdWithName(Nothing)
        If _Suppliers.Count > 0 Then
            Dim AllSuppliers = New IXTETOR.Suppliers.SupplierIdAndName
            AllSuppliers.Name = String.Empty
            _Suppliers.Insert(0, AllSuppliers)
            ' Display and value members are set by property name through PropName, so they follow
            ' renames of Name and SupplierId.
            tscbxSupplier.ComboBox.DisplayMember = IXTETOR.Helpers.PropName(Function() _Suppliers(0).Name)
            tscbxSupplier.ComboBox.ValueMember = IXTETOR.Helpers.PropName(Function() _Suppliers(0).SupplierId)
            tscbxSupplier.ComboBox.DataSource = _Suppliers
        End If
        ' Selecting index 0 raises SelectedIndexChanged; callers clear _initialised first so that
        ' this does not reload the list.
        tscbxSupplier.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Years are added only on the first drop-down after Shown, which leaves two entries (blank and
    ''' the current year).
    ''' </summary>
    Private Sub tscbxYear_DropDown(sender As Object, e As EventArgs) Handles tscbxYear.DropDown
        If tscbxYear.Items.Count > 2 Then Exit Sub

        Try
            Me.Cursor = Cursors.WaitCursor
            _initialised = False
            Dim stYear = IXTETOR.Config.CompanyStartYear
            Dim enYear = Now.Year - 1

            Dim myYear As Integer
            ' Adds the previous year down to the company start year, newest first. With current
            ' year N and start year N-3 it adds N-1, N-2 and N-3; a start year after N-1 adds
            ' nothing.
            For myYear = enYear To stYear Step -1
                tscbxYear.Items.Add(myYear.ToString())
            Next
            _initialised = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A blank or non-numeric entry removes the year filter; a number restricts the list to that
    ''' year.
    ''' </summary>
    Private Sub tscbxYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbxYear.SelectedIndexChanged
        If Me.tscbxYear.Text = String.Empty Then

            _YearFilter = Nothing
        ElseIf IsNumeric(tscbxYear.Text) Then
            _YearFilter = CInt(Me.tscbxYear.Text)
        Else
            _YearFilter = Nothing
        End If

        If _initialised Then
            ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' The search text is applied only on this button or on Enter, not while typing.
    ''' </summary>
    Private Sub tsbSearch_Click(sender As Object, e As EventArgs) Handles tsbSearch.Click
        _SearchFilter = txtSearch.Text

        ResetListView()
    End Sub

    ''' <summary>
    ''' Clears both the box and the active filter, then reloads.
    ''' </summary>
    Private Sub tsbResetSearch_Click(sender As Object, e As EventArgs) Handles tsbResetSearch.Click
        txtSearch.Text = String.Empty
        _SearchFilter = String.Empty

        ResetListView()
    End Sub

    ''' <summary>
    ''' Reloads the statuses and inserts a blank entry with id 0 at the top, which the handler reads
    ''' as no status filter. Binding happens only when the list is not empty.
    ''' </summary>
    Private Sub PopulatePurchaseStatusDDL()
        _PurchaseStatuses = IXTETOR.Purchases.Statuses.List(Nothing)
        If _PurchaseStatuses.Count > 0 Then
            Dim AllPurchaseStatuses = New IXTETOR.db.PurchaseStatus
            AllPurchaseStatuses.PurchaseStatusId = 0
            AllPurchaseStatuses.Description = String.Empty
            _PurchaseStatuses.Insert(0, AllPurchaseStatuses)
            tscbxStatus.ComboBox.DataSource = _PurchaseStatuses
            tscbxStatus.ComboBox.ValueMember = IXTETOR.Helpers.PropName(Function() _PurchaseStatuses(0).PurchaseStatusId)
            tscbxStatus.ComboBox.DisplayMember = IXTETOR.Helpers.PropName(Function() _PurchaseStatuses(0).Description)
        End If
        tscbxStatus.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Statuses are fetched on drop-down until the combo holds more than two entries; _initialised
    ''' is cleared meanwhile so that rebinding does not reload the list.
    ''' </summary>
    Private Sub tscbxStatus_DropDown(sender As Object, e As EventArgs) Handles tscbxStatus.DropDown
        If tscbxStatus.Items.Count > 2 Then Exit Sub

        Try
            Me.Cursor = Cursors.WaitCursor
            _initialised = False
            PopulatePurchaseStatusDDL()
            _initialised = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Blank text clears the status filter. Otherwise the selected PurchaseStatus object supplies
    ''' the id, read late-bound from sender.
    ''' </summary>
    Private Sub tscbxStatus_SelectedIndexChanged1(sender As Object, e As EventArgs) Handles tscbxStatus.SelectedIndexChanged
        If Me.tscbxStatus.Text = String.Empty Then

            _StatusFilter = Nothing
        Else
            Dim lu = DirectCast(sender.SelectedItem, IXTETOR.db.PurchaseStatus)
            _StatusFilter = lu.PurchaseStatusId
        End If

        If _initialised Then
            ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo text to the paid filter value; only the exact texts "Paid" and "Unpaid" set a
    ''' filter.
    ''' </summary>
    Private Sub tscbxPaid_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbxPaid.SelectedIndexChanged
        If Me.tscbxPaid.Text = String.Empty Then
            _PaidFilter = Nothing
        ElseIf Me.tscbxPaid.Text = "Paid" Then
            _PaidFilter = -1
        ElseIf Me.tscbxPaid.Text = "Unpaid" Then
            _PaidFilter = 0
        Else
            _PaidFilter = Nothing
        End If

        If _initialised Then
            ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' Suppliers are fetched on drop-down until the combo holds more than two entries, with list
    ''' reloads suppressed during binding.
    ''' </summary>
    Private Sub tscbxSupplier_DropDown(sender As Object, e As EventArgs) Handles tscbxSupplier.DropDown
        If tscbxSupplier.Items.Count > 2 Then Exit Sub

        Try
            Me.Cursor = Cursors.WaitCursor
            _initialised = False
            PopulateSupplierDDL()
            _initialised = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The selected SupplierIdAndName decides the filter; an id of 0, as on the blank entry, means
    ''' all suppliers.
    ''' </summary>
    Private Sub tscbxSupplier_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbxSupplier.SelectedIndexChanged
        Dim lu = DirectCast(sender.SelectedItem, IXTETOR.Suppliers.SupplierIdAndName)
        If lu.SupplierId = 0 Then
            _SupplierFilter = Nothing
        Else
            _SupplierFilter = lu.SupplierId
        End If

        If _initialised Then
            ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' Enter runs the search; marking the key handled keeps it from reaching the text box.
    ''' </summary>
    Private Sub txtSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearch.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            _SearchFilter = txtSearch.Text

            ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' Collects the data type of each visible column in configuration order. It reads configuration
    ''' directly rather than Columns, so it also works from the constructor, before Shown loads
    ''' Columns.
    ''' </summary>
    Private Sub InitialiseListViewColumnSorter()
        lvwColumnSorter = New ListViewColumnSorter

        Dim columns = IXTETOR.Config.ListViews.ListColumns(Globals.gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.PurchasesFormMainListView, Nothing)
        For Each col In columns
            If col.ColumnVisible Then
                lvwColumnSorter.ColumnTypes.Add(col.DataTypeName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the row height through a 1-pixel-wide SmallImageList whose image height is the wanted
    ''' height, because ListView rows are at least as tall as their small images.
    ''' </summary>
    Private Sub SetListViewHeight(ByVal listView As ListView, ByVal height As Integer)
        Dim imgList As New ImageList()
        imgList.ImageSize = New Size(1, height)
        listView.SmallImageList = imgList
    End Sub

    ''' <summary>
    ''' Copies the first selected purchase through IXTETOR.Purchases.Copy under the current user,
    ''' then reloads so the copy appears with the current filters and sort.
    ''' </summary>
    Private Sub MakePurchaseCopy()
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show("No purchase selected", "Copy Selected Purchase", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim itemIndex As Integer = ListView1.SelectedIndices(0)
        ' The row index maps to the cached item, whose Tag holds the PurchaseId.
        Dim currentId = CInt(ListviewCache(itemIndex).Tag)
        IXTETOR.Purchases.Copy(currentId, Globals.gCurrentUser.PelviriaUserId, Nothing)
        ResetListView()
    End Sub

    Private Sub tsbCopyPurchase_Click(sender As Object, e As EventArgs) Handles tsbCopyPurchase.Click
        MakePurchaseCopy()
    End Sub

    Private Sub CreateCopyOfSelectedPurchaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateCopyOfSelectedPurchaseToolStripMenuItem.Click
        MakePurchaseCopy()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        'has anything been selected - we need to prevent listview from being reset in ResetListview()
        If ListView1.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        'store the selected index from the dispayed data (i.e. within the cached items only) to use when resetting listview
        SelectedItemIndex = ListView1.SelectedIndices(0)

    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        PelviriaHelpButton.LaunchHelp("https://www.helpcentre.example/Help/purchasing")
    End Sub

    ''' <summary>
    ''' Counts the rows matching the current filters. Setting VirtualListSize tells the ListView how
    ''' many rows to request, and the status bar shows the same count.
    ''' </summary>
    Private Sub SetListViewSize()
        Dim iCount As Integer = IXTETOR.Purchases.VirtualListViewItemsCount(_SearchFilter, _StatusFilter, _SupplierFilter,
                                                                        _PaidFilter, _YearFilter, Nothing)
        ListView1.VirtualListSize = iCount
        StatusBarPanel1.Text = "Showing " & iCount & " records"
    End Sub

    ''' <summary>
    ''' The ListView raises this with a range of rows it is about to show. If every index in the
    ''' range is cached, nothing is fetched. Otherwise the whole range is fetched once with the
    ''' current filters and sort, and a ListViewItem is built for each row that is not yet cached.
    ''' </summary>
    Private Sub ListView1_CacheVirtualItems(ByVal sender As Object, ByVal e As CacheVirtualItemsEventArgs) _
            Handles ListView1.CacheVirtualItems
        Try
            Me.Cursor = Cursors.WaitCursor

            ' A cache of Nothing means ResetListView ran since the last fetch, so the row count is
            ' refreshed together with the new cache.
            If ListviewCache Is Nothing Then
                ListviewCache = New Dictionary(Of Integer, ListViewItem)
                SetListViewSize()
            End If

            ' A single missing index is enough to refetch the whole range, for example rows 40 to
            ' 59 when only 40 to 49 are cached.
            Dim cacheContainsVirtualItems As Boolean = True
            For i = e.StartIndex To e.EndIndex
                If Not ListviewCache.ContainsKey(i) Then
                    cacheContainsVirtualItems = False
                    Exit For
                End If
            Next

            If cacheContainsVirtualItems Then Exit Sub

            ' Ordering comes from the query's SortColumn and SortDirection, so any client-side
            ' sorter is detached.
            ListView1.ListViewItemSorter = Nothing 'disable the sorter

            ListView1.Items.Clear()

            'get the purchases within the virtual range
            Dim vitems As List(Of IXTETOR.Purchases.ListView) = IXTETOR.Purchases.VirtualListViewData(
                                            e.StartIndex,
                                            e.EndIndex + 1,
                                            _SearchFilter,
                                            _StatusFilter,
                                            _SupplierFilter,
                                            _PaidFilter,
                                            _YearFilter,
                                            SortColumn,
                                            SortDirection,
                                            Globals.gCurrentUser.PelviriaUserId,
                                            Nothing)

            'populate the listview with the rows within virtual range
            Dim doRed As Boolean = True

            ' r tracks the absolute row index of each returned record, starting at the range
            ' start, so each item is cached under the index the ListView asked for.
            Dim r As Integer = e.StartIndex
            For Each v As IXTETOR.Purchases.ListView In vitems
                ' Rows already cached are skipped, but r still advances so the following records
                ' keep their correct indexes.
                If ListviewCache.ContainsKey(r) Then
                    r += 1
                    Continue For
                End If
                Dim item = New ListViewItem()
                item.Font = ListView1.Font
                If doRed Then
                    item.BackColor = Color.FromArgb(208, 252, 208)
                Else
                    item.BackColor = Color.White
                End If
                doRed = Not (doRed)

                ' Lets each cell keep its own colours and font, which the per-column DoColouring
                ' and date highlighting rely on.
                item.UseItemStyleForSubItems = False

                ' The shared flag is set per row before its cells are built, because DoColouring
                ' reads it rather than taking the row.
                Cancelled = v.PurchaseStatusId = CancelledStatusId

                ' The first visible column in Columns goes into the item's own Text, and every
                ' later visible column is added as a cell, so display order follows the
                ' configuration order.
                Dim useFirstVal As Boolean = True
                Dim subItem As ListViewItem.ListViewSubItem

                For Each col As IXTETOR.Config.ListViews.ListViewColumnData In Columns
                    If col.ColumnVisible Then
                        Select Case col.Name
                            Case "PurchaseId"
                                If useFirstVal Then
                                    item.Text = CStr(v.PurchaseId)
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    subItem = item.SubItems.Add(CStr(v.PurchaseId))
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "DateCreated"
                                If useFirstVal Then
                                    ' Dates use the short date pattern of the current culture.
                                    item.Text = String.Format("{0:d}", v.DateCreated)
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    subItem = item.SubItems.Add(String.Format("{0:d}", v.DateCreated))
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            ' Nullable dates without a value become empty text or an empty cell,
                            ' so every visible column still has a cell and the columns stay
                            ' aligned.
                            Case "DateOrdered"
                                If useFirstVal Then
                                    If v.DateOrdered.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DateOrdered)
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DateOrdered.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DateOrdered))
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If

                            Case "DateReceived"
                                If useFirstVal Then
                                    If v.DateReceived.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DateReceived)
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DateReceived.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DateReceived))
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "DateInvoiced"
                                If useFirstVal Then
                                    If v.DateInvoiced.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DateInvoiced)
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DateInvoiced.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DateInvoiced))
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "DateRequired"
                                If useFirstVal Then
                                    ' In the first column, a required date of today shows green
                                    ' and an earlier day of the current year shows red. Dates in
                                    ' earlier years stay uncoloured because of the year test.
                                    ' Status ids 1 and 4 reset the text to black, and DoColouring
                                    ' runs last, so late or cancelled styling wins over all of
                                    ' these.
                                    If v.DateRequired.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DateRequired)
                                        If v.DateRequired.Value.DayOfYear = Now.DayOfYear And v.DateRequired.Value.Year = Now.Year Then
                                            item.ForeColor = Color.Green
                                        End If

                                        If v.DateRequired.Value.DayOfYear < Now.DayOfYear And v.DateRequired.Value.Year = Now.Year Then
                                            item.ForeColor = Color.Red
                                        End If

                                        Dim stockOnOrder = v.PurchaseStatusId IsNot Nothing AndAlso (v.PurchaseStatusId = 1 OrElse v.PurchaseStatusId = 4)
                                        If stockOnOrder = True Then
                                            item.ForeColor = Color.Black
                                        End If
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DateRequired.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DateRequired))
                                        If v.DateRequired.Value.DayOfYear = Now.DayOfYear And v.DateRequired.Value.Year = Now.Year Then
                                            subItem.ForeColor = Color.Green
                                        End If
                                        If v.DateRequired.Value.DayOfYear < Now.DayOfYear And v.DateRequired.Value.Year = Now.Year Then
                                            subItem.ForeColor = Color.Red
                                        End If

                                        Dim stockOnOrder = v.PurchaseStatusId IsNot Nothing AndAlso (v.PurchaseStatusId = 1 OrElse v.PurchaseStatusId = 4)
                                        If stockOnOrder = True Then
                                            subItem.ForeColor = Color.Black
                                        End If
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "DateExpected"
                                If useFirstVal Then
                                    ' Same highlighting as the required date: green for today, red
                                    ' for an earlier day this year, black for status ids 1 and 4,
                                    ' then DoColouring.
                                    If v.DateExpected.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DateExpected)
                                        If v.DateExpected.Value.DayOfYear = Now.DayOfYear And v.DateExpected.Value.Year = Now.Year Then
                                            item.ForeColor = Color.Green
                                        End If

                                        If v.DateExpected.Value.DayOfYear < Now.DayOfYear And v.DateExpected.Value.Year = Now.Year Then
                                            item.ForeColor = Color.Red
                                        End If

                                        Dim stockOnOrder = v.PurchaseStatusId IsNot Nothing AndAlso (v.PurchaseStatusId = 1 OrElse v.PurchaseStatusId = 4)
                                        If stockOnOrder = True Then
                                            item.ForeColor = Color.Black
                                        End If
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DateExpected.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DateExpected))
                                        If v.DateExpected.Value.DayOfYear = Now.DayOfYear And v.DateExpected.Value.Year = Now.Year Then
                                            subItem.ForeColor = Color.Green
                                        End If
                                        If v.DateExpected.Value.DayOfYear < Now.DayOfYear And v.DateExpected.Value.Year = Now.Year Then
                                            subItem.ForeColor = Color.Red
                                        End If

                                        Dim stockOnOrder = v.PurchaseStatusId IsNot Nothing AndAlso (v.PurchaseStatusId = 1 OrElse v.PurchaseStatusId = 4)
                                        If stockOnOrder = True Then
                                            subItem.ForeColor = Color.Black
                                        End If
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "DatePaymentDue"
                                If useFirstVal Then
                                    If v.DatePaymentDue.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DatePaymentDue)
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DatePaymentDue.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DatePaymentDue))
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "DatePaid"
                                If useFirstVal Then
                                    If v.DatePaid.HasValue Then
                                        item.Text = String.Format("{0:d}", v.DatePaid)
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.DatePaid.HasValue Then
                                        subItem = item.SubItems.Add(String.Format("{0:d}", v.DatePaid))
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If

                            ' Only a true Paid value shows "Yes"; false and missing values both
                            ' leave the column blank.
                            Case "Paid"
                                If useFirstVal Then
                                    If v.Paid.HasValue Then
                                        If v.Paid = "True" Then
                                            item.Text = "Yes"
                                        Else
                                            item.Text = ""
                                        End If
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.Paid.HasValue Then
                                        If v.Paid = "True" Then
                                            subItem = item.SubItems.Add("Yes")

                                        Else
                                            subItem = New ListViewItem.ListViewSubItem
                                            item.SubItems.Add(subItem)
                                        End If
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If

                            Case "Comments"
                                If useFirstVal Then
                                    If v.Comments IsNot Nothing Then
                                        item.Text = v.Comments
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.Comments IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.Comments)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "Status"
                                If useFirstVal Then
                                    If v.Status IsNot Nothing Then
                                        item.Text = v.Status
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.Status IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.Status)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "Supplier"
                                If useFirstVal Then
                                    If v.Supplier IsNot Nothing Then
                                        item.Text = v.Supplier
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.Supplier IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.Supplier)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "SupplierRef"
                                If useFirstVal Then
                                    If v.SupplierRef IsNot Nothing Then
                                        item.Text = v.SupplierRef
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.SupplierRef IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.SupplierRef)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "SupplierInvoiceNo"
                                If useFirstVal Then
                                    If v.SupplierInvoiceNo IsNot Nothing Then
                                        item.Text = v.SupplierInvoiceNo
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.SupplierInvoiceNo IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.SupplierInvoiceNo)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "PurchaseType"
                                If useFirstVal Then
                                    If v.PurchaseType IsNot Nothing Then
                                        item.Text = v.PurchaseType
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.PurchaseType IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.PurchaseType)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "PaymentTerms"
                                If useFirstVal Then
                                    If v.PaymentTerms IsNot Nothing Then
                                        item.Text = v.PaymentTerms
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.PaymentTerms IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.PaymentTerms)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "NotesToSupplier"
                                If useFirstVal Then
                                    If v.NotesToSupplier IsNot Nothing Then
                                        item.Text = v.NotesToSupplier
                                    Else
                                        item.Text = ""
                                    End If
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    If v.NotesToSupplier IsNot Nothing Then
                                        subItem = item.SubItems.Add(v.NotesToSupplier)
                                    Else
                                        subItem = New ListViewItem.ListViewSubItem
                                        item.SubItems.Add(subItem)
                                    End If
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            ' Amounts are shown with two decimals, so 12.5 shows as "12.50".
                            Case "Net"
                                If useFirstVal Then
                                    item.Text = Format(v.Net, "0.00")
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    subItem = item.SubItems.Add(Format(v.Net, "0.00"))
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "VAT"
                                If useFirstVal Then
                                    item.Text = Format(v.VAT, "0.00")
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    subItem = item.SubItems.Add(Format(v.VAT, "0.00"))
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                            Case "Gross"
                                If useFirstVal Then
                                    item.Text = Format(v.Gross, "0.00")
                                    item.Name = col.Name
                                    DoColouring(item)
                                Else
                                    subItem = item.SubItems.Add(Format(v.Gross, "0.00"))
                                    subItem.Name = col.Name
                                    subItem.BackColor = item.BackColor
                                    subItem.ForeColor = Color.Black
                                    subItem.Font = item.Font
                                    DoColouring(subItem)
                                End If
                        End Select

                        ' Cleared after the first visible column, whatever its name, so all later
                        ' columns become cells.
                        If useFirstVal Then useFirstVal = False
                    End If
                Next

                ' The PurchaseId is kept in Tag for opening, copying and matching already open
                ' purchase windows.
                item.Tag = v.PurchaseId
                ' The final background depends on the absolute row index (even rows tinted, odd
                ' rows white), which overrides the doRed alternation. Striping therefore stays
                ' consistent across separately fetched ranges: rows 0, 2 and 4 are always tinted.
                If r Mod 2 = 0 Then
                    item.BackColor = Color.FromArgb(208, 252, 208)
                    For Each subItem In item.SubItems
                        subItem.BackColor = Color.FromArgb(208, 252, 208)
                    Next
                Else
                    item.BackColor = Color.White
                    For Each subItem In item.SubItems
                        subItem.BackColor = Color.White
                    Next
                End If

                ' Each item is cached under its absolute row index, where RetrieveVirtualItem
                ' looks it up.
                ListviewCache.Add(r, item)
                r += 1
            Next

            ListView1.EndUpdate()

        Catch ex As Exception
            ' A failed fetch shows the message and leaves the range partly or wholly uncached, so
            ' RetrieveVirtualItem falls back to a blank placeholder row.
            MessageBox.Show("Could not build list of orders - " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Supplies the item for one row: from the cache if present, otherwise by fetching that single
    ''' row through CacheVirtualItems, and as a last resort a blank placeholder row.
    ''' </summary>
    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As RetrieveVirtualItemEventArgs) _
            Handles ListView1.RetrieveVirtualItem
        Dim [item] As ListViewItem = Nothing

        'try to fetch a virtual item from cache
        If Not (ListviewCache Is Nothing) AndAlso ListviewCache.TryGetValue(e.ItemIndex, [item]) Then
            'specify item properties from cache
            e.Item = [item]
            Return
        End If

        'if cache miss, retrieve a live item
        ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
        ' CacheVirtualItems creates the cache when it is missing, so the lookup here runs against
        ' a new dictionary after a reset.
        If ListviewCache.TryGetValue(e.ItemIndex, [item]) Then
            'specify item properties from cache
            e.Item = [item]
            Return
        End If

        e.Item = GetDummyListViewItem(e.ItemIndex)
    End Sub

    ''' <summary>
    ''' Builds a blank item with one empty cell per visible column and Tag 0, and caches it under
    ''' the given index so the same row is not fetched again before the next reset.
    ''' </summary>
    Private Function GetDummyListViewItem(ByVal StartIndex As Integer) As ListViewItem
        Dim item As New ListViewItem()
        Dim i As Integer = StartIndex
        item.Font = ListView1.Font
        item.Tag = 0

        item.UseItemStyleForSubItems = False

        Dim useFirstVal As Boolean = True
        For Each col As IXTETOR.Config.ListViews.ListViewColumnData In Columns
            If col.ColumnVisible Then

                If useFirstVal Then
                    item.Text = ""
                    item.Name = ""
                Else
                    item.SubItems.Add("").Name = col.Name
                End If
                useFirstVal = False
            End If
        Next
        ListviewCache.Add(i, item)
        Return item
    End Function

    ''' <summary>
    ''' Any header click flips the direction and sorts by that header's ColumnId. From descending on
    ''' one column, clicking another column sorts it ascending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        If SortDirection = SortDirections.sdDesc Then
            SortDirection = SortDirections.sdAsc
        Else
            SortDirection = SortDirections.sdDesc
        End If

        SortColumn = CInt(ListView1.Columns(e.Column).Tag)
        ResetListView()
    End Sub

    ''' <summary>
    ''' Clears the selection and cache, recounts with the current filters, and repaints so the
    ''' ListView requests fresh rows; then reselects the row that OpenPurchase remembered, if any.
    ''' </summary>
    Public Sub ResetListView()
        Try
            Me.Cursor = Cursors.WaitCursor

            'clear the selected index
            ListView1.SelectedIndices.Clear()

            'clear the listview cache as the underlying data may have changed
            If (Not (ListviewCache Is Nothing)) Then
                ListviewCache.Clear()
                ListviewCache = Nothing
            End If

            'now re-set the size of the listview
            SetListViewSize()

            ' Invalidate followed by Refresh repaints the visible rows at once, which raises
            ' RetrieveVirtualItem and refills the cache from the database.
            ListView1.Invalidate()


            'refresh the listview to repopulate from the database
            ListView1.Refresh()

            'set selected index to previous value
            If _SelectedItem > 0 Then
                ' The remembered index may be past the end of the new row count, so failures to
                ' show or select it are ignored.
                Try
                    ListView1.EnsureVisible(_SelectedItem)
                    ListView1.Items(_SelectedItem).Selected = True
                Catch
                End Try
                _SelectedItem = 0
            End If

        Catch ex As Exception
            ' With a debugger attached the full error is shown, otherwise its message.
            If Diagnostics.Debugger.IsAttached Then
                MessageBox.Show(ex.ToString())
            Else
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Saves position, size and state and sets the flag that lets RestoreWindowPosition apply them
    ''' on the next open.
    ''' </summary>
    Private Sub frmPurchases_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.frmPurchasesWindowLocation = Location
        My.Settings.frmPurchasesWindowSize = Size
        My.Settings.frmPurchasesWindowsettingsSavedForFirstTime = True
        My.Settings.frmPurchasesWindowState = WindowState
    End Sub

    ''' <summary>
    ''' DPI changes before the form has been shown are only logged; after that they rescale the
    ''' list.
    ''' </summary>
    Private Sub frmPurchases_DpiChanged(sender As Object, e As System.Windows.Forms.DpiChangedEventArgs) Handles Me.DpiChanged
        Tracer.Log("frmPurchases_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")
        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    ''' <summary>
    ''' Suspends redrawing while the list is rescaled, then queues AfterDpiChange through
    ''' BeginInvoke so it runs after the current message has been handled and the new layout is in
    ''' place.
    ''' </summary>
    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log("DoDpiScaling()")
        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        SetRedraw(ListView1, False)

        ' The factor is the new DPI over the old, so 96 to 144 gives 1.5 and 144 to 96 gives about
        ' 0.667.
        Dim scalingFactor = CSng(newDpiScaling / oldDpiScaling)

        Tracer.Log($"   scalingFactor:{scalingFactor}")

        DoPurchasesListViewDpi(scalingFactor)
        SetRedraw(ListView1, True)
        Me.PerformLayout()

        Me.BeginInvoke(DirectCast(Sub() AfterDpiChange(), MethodInvoker))
    End Sub

    ''' <summary>
    ''' Reloads the list so items are rebuilt with the current fonts, then sets toolbar and status
    ''' bar sizes from the logical constants and gives the combos and status bar a regular font
    ''' matching SearchLabel.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")

        If _initialised Then
            ResetListView()
        End If

        tscbxStatus.Width = Me.LogicalToDeviceUnits(StatusDropDownWidth)
        tscbxSupplier.Width = Me.LogicalToDeviceUnits(SupplierDropDownWidth)
        tscbxPaid.Width = Me.LogicalToDeviceUnits(PaidDropDownWidth)
        tscbxYear.Width = Me.LogicalToDeviceUnits(YearDropDownWidth)
        StatusBar1.Height = Me.LogicalToDeviceUnits(Styles.StatusBarHeight)
        _txtSearch.Width = Me.LogicalToDeviceUnits(SearchBoxWidth)

        tscbxStatus.Font = New Font(SearchLabel.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
        tscbxSupplier.Font = New Font(SearchLabel.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
        tscbxPaid.Font = New Font(SearchLabel.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
        tscbxYear.Font = New Font(SearchLabel.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)

        StatusBar1.Font = New Font(SearchLabel.Font.FontFamily, SearchLabel.Font.Size, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Row height is reset from the logical item height, and each column width is scaled directly.
    ''' </summary>
    Private Sub DoPurchasesListViewDpi(scalingFactor As Double)
        SetListViewHeight(ListView1, Me.LogicalToDeviceUnits(Styles.ListViewItemHeight))
        For Each col As ColumnHeader In ListView1.Columns
            ' CInt rounds halves to even, so a 75-pixel column scaled by 1.5 becomes 112. Each
            ' change raises ColumnWidthChanged, which saves the width back in logical units.
            col.Width = CInt(col.Width * scalingFactor)
        Next

    End Sub

    ''' <summary>
    ''' Loads the tax name, the column configuration and the cancelled status id in parallel, then
    ''' builds the columns and year filter and does the first load; _initialised is set only after
    ''' that, so earlier combo events do not reload the list.
    ''' </summary>
    Private Async Sub frmPurchases_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try
            Me.Cursor = Cursors.WaitCursor

            ' A fixed 22-pixel row height is used here; later DPI changes use
            ' Styles.ListViewItemHeight scaled instead.
            SetListViewHeight(ListView1, 22)

            Dim t1 = Task.Run(Sub() TaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName)
            Dim t2 = Task.Run(Sub() Columns = IXTETOR.Config.ListViews.ListColumns(Globals.gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.PurchasesFormMainListView, Nothing))
            Dim t3 = Task.Run(Sub() CancelledStatusId = IXTETOR.Config.SysDbPurchaseStatusCanceled)

            Me.tscbxSupplier.SelectedItem = "All Suppliers"

            ' The columns need both the tax name and the column list, so those two tasks finish
            ' before CreateListViewColumns.
            Await Task.WhenAll(t1, t2)

            CreateListViewColumns()

            ' The year combo starts with a blank entry and the current year, which is selected and
            ' also set as the filter. tscbxYear_DropDown checks for these two entries before
            ' adding earlier years.
            Me.tscbxYear.Items.Add(String.Empty)
            Me.tscbxYear.Items.Add(Now.Year.ToString())
            Me.tscbxYear.Text = Now.Year.ToString()
            _YearFilter = CInt(Now.Year.ToString())

            ' Row building compares each purchase's status with CancelledStatusId, so that task
            ' finishes before the first ResetListView.
            Await Task.WhenAll(t3)

            ResetListView()

            'set the event property so the combo box selected index changed event works
            _initialised = True

        Catch ex As Exception
            ' Exceptions are rethrown after Finally restores the cursor and marks the form as
            ' shown.
            Throw

        Finally
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Default
            _formShown = True
        End Try
    End Sub

End Class
