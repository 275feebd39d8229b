''' <summary>
''' Lets the user pick a customer from a virtual-mode ListView, filtered by the search box, and
''' returns the choice through CustomerId and DialogResult. The row count and the row data are both
''' fetched from IXTETOR.Customers with the current search text, and rows are kept in ListviewCache
''' keyed by absolute index. ResetListView empties that cache before it sets a new size, so rows
''' from an earlier search are not reused. Typing restarts a short timer that reloads the list.
''' Enter, Escape, F2, F3 and the buttons lead to accept, cancel, edit and new-customer actions, and
''' edits or additions rebuild the list and reselect the affected customer.
''' </summary>
Public Class frmPickCustomer
    ''' <summary>
    ''' Holds built rows keyed by their absolute position in the filtered list. It is Nothing after
    ''' a reset and is created again on the next cache request.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)
    ''' <summary>
    ''' Replaced on every fetch, so it holds only the most recent batch of rows.
    ''' </summary>
    Private Customers As List(Of IXTETOR.Customers.CustomersListViewData) = Nothing
    ''' <summary>
    ''' -999 means no preselection, because Load only calls EnsureVisible when the value is 0 or
    ''' more. After OK it holds the selected row's Tag. After a failed accept it is 0.
    ''' </summary>
    Private _CustomerId As Integer = -999
    Public Property CustomerId() As Integer
        Get
            Return _CustomerId
        End Get
        Set(ByVal value As Integer)
            _CustomerId = value
        End Set
    End Property
    ''' <summary>
    ''' Set after the details dialog is cancelled. FormClosing then refuses exactly one close and
    ''' clears the flag; accepting a customer or clicking Cancel clears it first.
    ''' </summary>
    Private _CancelClose As Boolean = False

    ''' <summary>
    ''' Set when Enter found no selected row. The next Enter key-up only clears the flag instead of
    ''' trying to accept again.
    ''' </summary>
    Private _IsDisableEnterKey As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The cache must be dropped before the size is set. Setting VirtualListSize makes the ListView
    ''' ask for items again, and stale entries would otherwise answer for the wrong indices.
    ''' </summary>
    Private Sub ResetListView()
        Try
            If ListviewCache Is Nothing = False Then
                ListviewCache.Clear()
                ListviewCache = Nothing
            End If
            SetListViewSize()
            ListView1.Refresh()
        Catch exc As Exception
            System.Windows.Forms.MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Sub SetListViewSize()
        Try
            ' The search box text is passed together with two "%" arguments. The list is therefore
            ' sized to the rows that match the current search.
            Dim ItemsCount As Integer = IXTETOR.Customers.VirtualListViewItemsCount(Me.txtSearch.Text, "%", "%", Nothing)
            ListView1.VirtualListSize = ItemsCount
        Catch exc As Exception
            System.Windows.Forms.MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Sub ListView1_CacheVirtualItems(ByVal sender As Object, ByVal e As System.Windows.Forms.CacheVirtualItemsEventArgs) Handles ListView1.CacheVirtualItems
        If ListviewCache Is Nothing Then
            ListviewCache = New Dictionary(Of Integer, ListViewItem)
        End If
        ' The flag turns False as soon as any index in the requested range is missing. A database
        ' fetch happens only in that case, so fully cached ranges cost nothing.
        Dim CachesDoesNotExists As Boolean = True
        For iCount As Integer = e.StartIndex To e.EndIndex
            If ListviewCache.ContainsKey(iCount) = False Then
                CachesDoesNotExists = False
                Exit For
            End If
        Next
        If CachesDoesNotExists = False Then
            Dim iCount As Integer
            Try
                iCount = e.StartIndex
                ' The end bound passed is EndIndex + 1. For a request of 10..19 the call is (10,
                ' 20, ...), and the returned rows are keyed 10, 11 and so on in order.
                Customers = IXTETOR.Customers.VirtualListViewData(e.StartIndex, e.EndIndex + 1, Me.txtSearch.Text, "%", "%", 80, 0, Nothing)
                For Each row As IXTETOR.Customers.CustomersListViewData In Customers
                    ' Rows that are already cached are skipped, but iCount still advances. This
                    ' keeps every later row keyed to its true position.
                    If ListviewCache.ContainsKey(iCount) = True Then
                        iCount = iCount + 1
                        Continue For
                    End If
                    Dim tmpitem As New ListViewItem
                    tmpitem.UseItemStyleForSubItems = True
                    Dim Address As String = String.Empty
                    Address = IXTETOR.Customers.FormatCustomerName(row.Title, row.Company, row.FirstName, row.Surname)
                    tmpitem.Text = Address
                    ' The Tag holds the customer id. EditCustomer and AcceptCustomer read it back
                    ' from the selected row.
                    tmpitem.Tag = row.CustomerId
                    tmpitem.SubItems.Add(row.Address1).Name = "Address1"
                    tmpitem.SubItems.Add(row.Postcode).Name = "Postcode"
                    ' Shading is chosen by absolute index rather than batch position, so the
                    ' stripes stay consistent across batches. For example, row 10 is
                    ' LightGoldenrodYellow and row 11 is Ivory.
                    If iCount Mod 2 = 0 Then
                        tmpitem.BackColor = Color.LightGoldenrodYellow
                        For Each Subitem As ListViewItem.ListViewSubItem In tmpitem.SubItems
                            Subitem.BackColor = Color.LightGoldenrodYellow
                        Next
                    Else
                        tmpitem.BackColor = Color.Ivory
                        For Each Subitem As ListViewItem.ListViewSubItem In tmpitem.SubItems
                            Subitem.BackColor = Color.Ivory
                        Next
                    End If
                    ListviewCache.Add(iCount, tmpitem)
                    iCount = iCount + 1
                Next
            Catch exc As Exception
                System.Windows.Forms.MessageBox.Show("Could not build list of customers - " & exc.Message)
            End Try
        End If
    End Sub

    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem
        Try
            If ListviewCache Is Nothing = False Then
                Dim tmpItem As ListViewItem = Nothing
                If ListviewCache.TryGetValue(e.ItemIndex, tmpItem) = True Then
                    e.Item = tmpItem
                    Exit Sub
                End If
            End If
            ' On a miss, a one-row range is requested through the cache handler and then read
            ' back. If that row still is not cached, the indexer throws and the message is shown.
            ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            e.Item = ListviewCache.Item(e.ItemIndex)
        Catch exc As Exception
            System.Windows.Forms.MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Function GetDummyListViewItem(ByVal StartIndex As Integer) As ListViewItem
        Dim tmpListItem As New ListViewItem
        Dim iCount As Integer = StartIndex
        tmpListItem.Tag = 0
        tmpListItem.UseItemStyleForSubItems = False
        tmpListItem.Text = ""
        tmpListItem.Name = ""
        tmpListItem.SubItems.Add("").Name = "Address1"
        tmpListItem.SubItems.Add("").Name = "Postcode"
        ListviewCache.Add(iCount, tmpListItem)
        Return tmpListItem
    End Function

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        AcceptCustomer()
    End Sub

    Private Sub ListView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyUp
        If e.KeyCode = Keys.Enter Then
            If Not _IsDisableEnterKey Then
                AcceptCustomer()
            Else
                _IsDisableEnterKey = False
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            ' Escape leaves the dialog with Cancel and does not look at the selection.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.Handled = True
        End If
        If e.KeyCode = Keys.F2 Then
            EditCustomer()
            e.Handled = True
        End If
        If e.KeyCode = Keys.F3 Then
            NewCustomer()
            e.Handled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        _CancelClose = False
        Me.Close()
    End Sub

    Private Sub frmPickCustomer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The flag blocks only this one close attempt and is cleared here, so the next close goes
        ' through.
        If _CancelClose Then
            _CancelClose = False
            e.Cancel = True
        End If
    End Sub

    Private Sub frmPickCustomer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each search keystroke restarts this 350 ms timer, so the list reloads only after typing
        ' pauses.
        timKeypress.Interval = 350

        ResetListView()
        ' The design-time pixel positions are multiplied by gScreenScaling. For example, 806 at a
        ' scaling of 1.5 becomes 1209.
        btnAddCustomer.Location = New Point(806 * gScreenScaling, 16 * gScreenScaling)
        btnViewCustomer.Location = New Point(718 * gScreenScaling, 16 * gScreenScaling)
        btnOk.Location = New Point(630 * gScreenScaling, 16 * gScreenScaling)
        ListView1.Columns(0).Width = 385 * gScreenScaling
        ListView1.Columns(1).Width = 395 * gScreenScaling
        ListView1.Columns(2).Width = 160 * gScreenScaling
        If _CustomerId >= 0 Then EnsureVisible(_CustomerId)
    End Sub

    Private Sub frmPickCustomer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' The list is reloaded before the single-row check, so that check uses the row count
            ' for the current search text. In virtual mode Items.Count is the VirtualListSize.
            ResetListView()
            If ListView1.Items.Count = 1 Then
                ListView1.Items(0).Selected = True
            End If
            If Not _IsDisableEnterKey Then
                AcceptCustomer()
            Else
                _IsDisableEnterKey = False
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.Handled = True
        End If

        If e.KeyCode = Keys.F2 Then
            EditCustomer()
            e.Handled = True
        End If
        If e.KeyCode = Keys.F3 Then
            NewCustomer()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the details dialog in edit mode for the first selected row. It then clears the search,
    ''' rebuilds the list and selects that customer again, so an edited name that now sorts
    ''' elsewhere is still found.
    ''' </summary>
    Private Sub EditCustomer()
        Try
            Dim frmBack As frmPOSCustomerDetails
            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("Please select a customer.", "Select Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim PresetCustomerNo As Integer = ListView1.Items(ListView1.SelectedIndices(0)).Tag
            frmBack = New frmPOSCustomerDetails
            frmBack.Reason = frmPOSCustomerDetails.FormShowReasons.rsnEdit
            frmBack.CustomerNo = PresetCustomerNo
            frmBack.ShowDialog()
            ' Cancelling the details dialog sets the flag that makes FormClosing refuse the next
            ' close once.
            If frmBack.DialogResult = Windows.Forms.DialogResult.Cancel Then _CancelClose = True
            frmBack.Dispose()
            txtSearch.Text = ""
            ResetListView()
            EnsureVisible(PresetCustomerNo)
        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Before the first customer is ever added, the customer-number dialog runs with the
    ''' first-customer reason. Afterwards gCustomersPresent is set to True whatever the outcome, so
    ''' that dialog is not shown again.
    ''' </summary>
    Private Sub NewCustomer()
        If gCustomersPresent = False Then
            Dim frmBack As New frmChangeCustomerNumber
            frmBack.CreateReason = frmChangeCustomerNumber.CreateReasons.fcrFirst
            frmBack.ShowDialog()
            frmBack.Dispose()
        End If
        Dim frmBack1 As New frmPOSCustomerDetails
        Dim PresetCustomerNo As Integer = -999
        frmBack1.Reason = frmPOSCustomerDetails.FormShowReasons.rsnNew
        ' The list is rebuilt and jumped to the new customer only when the details dialog was not
        ' cancelled.
        If frmBack1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            PresetCustomerNo = frmBack1.CustomerNo
            txtSearch.Text = ""
            ResetListView()
            EnsureVisible(PresetCustomerNo)
        End If
        gCustomersPresent = True
        frmBack1.Dispose()
    End Sub

    ''' <summary>
    ''' These buttons act on MouseDown, when the button is pressed rather than when it is released.
    ''' </summary>
    Private Sub btnViewCustomer_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnViewCustomer.MouseDown
        EditCustomer()
    End Sub

    Private Sub btnAddCustomer_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddCustomer.MouseDown
        NewCustomer()
    End Sub

    Private Sub btnOk_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOk.MouseDown
        AcceptCustomer()
    End Sub

    Private Sub AcceptCustomer()
        Try
            ' Both flags are cleared first, so a successful accept is never blocked by a pending
            ' refusal in FormClosing.
            Me._IsDisableEnterKey = False
            Me._CancelClose = False
            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No customer selected.", "Select Customer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me._IsDisableEnterKey = True
                Exit Sub
            End If

            Me._CustomerId = ListView1.Items(ListView1.SelectedIndices(0)).Tag
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch exc As Exception
            ' Any failure while reading the selection closes the dialog with Abort and a customer
            ' id of 0.
            Me._CustomerId = 0
            Me.DialogResult = DialogResult.Abort
            Me.Close()
        End Try
    End Sub

    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        Try
            ' The timer is stopped on every key-up and started again only in the final branch.
            ' This gives the trailing-edge delay before the list reloads.
            timKeypress.Enabled = False
            If e.KeyCode = Keys.Enter Then
                ResetListView()
                If ListView1.Items.Count = 1 Then
                    ListView1.Items(0).Selected = True
                End If
                If Not _IsDisableEnterKey Then
                    AcceptCustomer()
                Else
                    _IsDisableEnterKey = False
                End If
                e.Handled = True
            ElseIf e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                ListView1.Focus()
                e.Handled = True
                Exit Sub
            ElseIf e.KeyCode = Keys.Escape Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
                e.Handled = True
                Exit Sub
            ElseIf e.KeyCode = Keys.F2 Then
                EditCustomer()
                e.Handled = True
                Exit Sub
            ElseIf e.KeyCode = Keys.F3 Then
                NewCustomer()
                e.Handled = True
                Exit Sub
            Else
                timKeypress.Enabled = True
            End If
        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try

    End Sub

    Private Sub timKeypress_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timKeypress.Tick
        Try
            ' The timer is disabled before the reload, so each started timer reloads the list only
            ' once.
            timKeypress.Enabled = False
            ResetListView()
        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Sub EnsureVisible(ByVal CustomerId As Integer)
        Dim DebugString As String = String.Empty
        Try
            Me.ListView1.Focus()
            ' The same search text and extra arguments as the row fetch are passed here. The
            ' returned index therefore matches the row positions, and -1 means the customer is not
            ' in the current list.
            Dim ItemIndex As Integer = IXTETOR.Customers.VirtualListViewIndex(CustomerId, Me.txtSearch.Text, "%", "%", 80, 0, Nothing)
            If ItemIndex > -1 Then
                ListView1.EnsureVisible(ItemIndex)
                ' Selecting through Items(ItemIndex) raises RetrieveVirtualItem, which loads that
                ' row into the cache if it is missing.
                ListView1.Items(ItemIndex).Selected = True
            End If
        Catch exc As Exception
            MessageBox.Show(DebugString + vbNewLine + exc.Message)
        End Try
    End Sub

    Private Sub frmPickCustomer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The saved location is restored. Inside a parent it falls back to (0, 0) when the saved X
        ' is within 25 px of the parent's right edge or the saved Y is within 35 px of its bottom
        ' edge. For example, with a parent 1024 wide, a saved X of 1000 is at least 999, so the
        ' form moves to (0, 0).
        If Me.Parent IsNot Nothing Then
            If My.Settings.POSCustomerPickerViewLocation.X >= (Me.Parent.Width - 25) _
                 Or My.Settings.POSCustomerPickerViewLocation.Y >= (Me.Parent.Height - 35) Then
                Me.Location = New Point(0, 0)
            Else
                Me.Location = My.Settings.POSCustomerPickerViewLocation
            End If
        Else
            Me.Location = My.Settings.POSCustomerPickerViewLocation
        End If


        ' The size is restored after the location and raises Resize, which resizes the columns.
        Me.Size = My.Settings.POSCustomerPickerViewSize

    End Sub

    Private Sub frmPickCustomer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ResizeColumns()
        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Column 2 is sized to its content, and anything under 200 scaled pixels is set to 160. Column
    ''' 1 takes the remaining width, less 24 scaled pixels. At a scaling of 1, with a list 1000
    ''' wide, column 0 at 385 and column 2 at 160, column 1 becomes 1000 - 24 - 545 = 431.
    ''' </summary>
    Private Sub ResizeColumns()
        Try
            ListView1.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.ColumnContent)
            If ListView1.Columns(2).Width < (200 * gScreenScaling) Then ListView1.Columns(2).Width = (160 * gScreenScaling)
            Dim TotalWidth As Integer = ListView1.Width

            Dim width1 As Integer = ListView1.Columns(0).Width
            Dim width2 As Integer = ListView1.Columns(2).Width

            ListView1.Columns(1).Width = TotalWidth - (24 * gScreenScaling) - (width1 + width2)

        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Sub frmPickCustomer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The location and size saved here are read back by the Shown handler the next time the
        ' form opens.
        My.Settings.POSCustomerPickerViewLocation = Me.Location
        My.Settings.POSCustomerPickerViewSize = Me.Size
    End Sub

    ''' <summary>
    ''' Subclasses ListView only to turn on the protected DoubleBuffered property, which ListView
    ''' does not expose publicly.
    ''' </summary>
    Public Class listview_NoFlicker
        Inherits ListView

        Public Sub New()
            Me.DoubleBuffered = True
            ' turn on WM_PAINT double buffering
        End Sub

    End Class


End Class
