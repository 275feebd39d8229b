''' <summary>
''' A product picker dialog that shows matching stock items in a virtual-mode ListView and returns
''' the chosen SKU. Rows are fetched in blocks through IXTETOR.Products for the current search-box
''' text and kept in a dictionary keyed by row index. ResetListView empties that cache and resets
''' the virtual size, and the virtual-item events rebuild rows on demand. Typing in the search box
''' restarts a timer whose tick calls ResetListView. Enter, double-click or OK call AcceptItem,
''' which closes with DialogResult.OK after reading the selected row's SKU from its Tag.
''' </summary>
Public Class frmOrderStockPicker

    ''' <summary>
    ''' Not sure if we CAN flicker in WinForms but this class does not flicker
    ''' during the resize process unlike the standard WinForms ListView
	''' </summary>
	Public Class listview_NoFlicker
		Inherits System.Windows.Forms.ListView

		''' <summary>
		''' Double buffering paints rows off-screen first, so resizing does not redraw them visibly
		''' one by one.
		''' </summary>
		Public Sub New()
			DoubleBuffered = True
		End Sub
	End Class

    ''' <summary>
    ''' Set only by AcceptItem; stays 0 unless a row was accepted.
    ''' </summary>
    Private _SKU As Integer
	Private _ShowStockLevels As Boolean = True
	Private PreviousColour As Color = Nothing
	Private _TradeMode As Boolean
    Private _SearchTerm As String = String.Empty
    Private _SelectedItem As Integer = 0
    ''' <summary>
    ''' Maps virtual row index to its built item; Nothing means the next CacheVirtualItems must
    ''' recreate it and re-read the row count.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)

    ''' <summary>
    ''' Manual start position at the primary working area; the Shown handler moves it again when
    ''' there is an owner.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Location = Screen.PrimaryScreen.WorkingArea.Location
        Me.StartPosition = FormStartPosition.Manual

    End Sub

	''' <summary>
	''' Column widths are set before any other step so that the stock column can be zeroed
	''' afterwards when stock levels are hidden.
	''' </summary>
	Private Sub frmOrderStockPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		_ShowStockLevels = IXTETOR.Config.EPOS.ShowStockLevels
		InitialiseColumnWidths()

		If (String.IsNullOrEmpty(SearchTerm) = False) Then
			Me.Text = "Multiple Matching Products Found - Select Correct Product..."
			txtSearch.Text = SearchTerm
		Else
			' Queries read txtSearch.Text, not SearchTerm, so this value does not change the rows
			' fetched.
			SearchTerm = "%"
		End If

		If TradeMode = True Then
			imgHardHat.Visible = True
		Else
			imgHardHat.Visible = False
		End If

		If IXTETOR.Config.Products.StockControlMode <> IXTETOR.Config.Products.StockControlModes.StockControlOff Then
			lblAutoStockHeading1.Visible = False
			lblAutoStockHeading2.Visible = False
			lblManualStockHeading.Visible = True
		End If

		If _ShowStockLevels = False Then
			pnStockHeading.Visible = False
			' A width of 0 hides the stock column while its data is still built into each row.
			lvStock.Columns(2).Width = 0
        End If

        ResetListView()

	End Sub

    Private Sub frmOrderStockPicker_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Owner IsNot Nothing Then
            Dim ownerScreen As Screen = Screen.FromControl(Owner)
            ' Centres the form on the owner's screen, e.g. screen 1920x1080 at 0,0 and form
            ' 800x600 gives 960-400=560 left and 540-300=240 top.
            Location = New Point(CInt(ownerScreen.Bounds.Left + ownerScreen.Bounds.Width / 2 - Width / 2),
                                 CInt(ownerScreen.Bounds.Top + ownerScreen.Bounds.Height / 2 - Height / 2))
        End If

        ' Done on Shown rather than in the constructor so the 22-pixel row height is set on the
        ' final handle.
        SetListViewHeight(lvStock, 22)

        Me.ResizeColumns()
    End Sub

    Public ReadOnly Property SKU() As Integer
        Get
            Return _SKU
        End Get
	End Property

	Public Property TradeMode() As Boolean
		Get
			Return _TradeMode
		End Get
		Set(ByVal value As Boolean)
			_TradeMode = value
		End Set
	End Property

	Public Property SearchTerm() As String
		Get
			Return _SearchTerm
		End Get
		Set(ByVal value As String)
			_SearchTerm = value
		End Set
	End Property


	Public Property SelectedItem() As Integer
		Get
			Return _SelectedItem
		End Get
		Set(ByVal value As Integer)
			_SelectedItem = value
		End Set
	End Property

	Private Sub ResetListView()
		Try
			Me.Cursor = Cursors.WaitCursor
            lvStock.SelectedIndices.Clear()
            ' Dropping the cache forces CacheVirtualItems to create a new one and to call
            ' SetListViewSize again for the new search text.
            If ListviewCache IsNot Nothing Then ListviewCache.Clear() : ListviewCache = Nothing
            SetListViewSize()
            lvStock.Refresh()
        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then
                MessageBox.Show(ex.ToString())
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
	End Sub

	Private Sub SetListViewSize()
        Try
            ' The row count depends on txtSearch.Text, so it must be recomputed whenever the
            ' search text changes.
            Dim Items As Integer = IXTETOR.Products.VirtualListViewItemsBriefCount(txtSearch.Text, Nothing)
            lvStock.VirtualListSize = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds rows for StartIndex..EndIndex, returning early when every index is already cached so
    ''' that scrolling over loaded rows makes no query.
    ''' </summary>
    Private Sub lvStock_CacheVirtualItems(sender As Object, e As CacheVirtualItemsEventArgs) Handles lvStock.CacheVirtualItems
        Try
            If ListviewCache Is Nothing Then ListviewCache = New Dictionary(Of Integer, ListViewItem) : SetListViewSize()

            Dim AllCached As Boolean = True
            For intItem As Integer = e.StartIndex To e.EndIndex
                If ListviewCache.ContainsKey(intItem) = False Then
                    AllCached = False
                    Exit For
                End If
            Next

            If AllCached = True Then
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dim lvi As ListViewItem
        Dim ItemCount As Integer
        Try
            ItemCount = e.StartIndex
            ' Passes EndIndex + 1 as the second bound and applies the trade-mode flag to the rows
            ' returned.
            Dim Products = IXTETOR.Products.VirtualListViewBriefData(e.StartIndex, e.EndIndex + 1, txtSearch.Text, _TradeMode, Nothing)

            ' Rows are assumed to arrive in order from StartIndex; ItemCount advances for cached
            ' rows too, keeping later rows on their correct index.
            For Each Prod In Products
                If (ListviewCache.ContainsKey(ItemCount)) Then
                    ItemCount += 1
                    Continue For
                End If
                lvi = New ListViewItem
                lvi.UseItemStyleForSubItems = True
                lvi.Text = Prod.SKU
                ' AcceptItem reads the SKU back from Tag, not from the display text.
                lvi.Tag = Prod.SKU
                lvi.Name = "SKU"
                lvi.SubItems.Add(Prod.Description).Name = "Description"
                lvi.SubItems.Add(Prod.StockLevels).Name = "StockLevels"
                ' Two fixed decimals, e.g. 4.5 becomes "4.50".
                lvi.SubItems.Add(Format(Prod.IncVatPrice, "0.00")).Name = "IncTaxPrice"
                ListviewCache.Add(ItemCount, lvi)

                ItemCount += 1

            Next
            ' Refits columns because the price column is sized to its content, which has just
            ' changed.
            ResizeColumns()
        Catch ex As Exception
            MessageBox.Show("Could not build list of products - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies one row per index, building it through CacheVirtualItems on a cache miss.
    ''' </summary>
    Private Sub lvStock_RetrieveVirtualItem(sender As Object, e As RetrieveVirtualItemEventArgs) Handles lvStock.RetrieveVirtualItem
        Try
            If ListviewCache Is Nothing OrElse
                ListviewCache.ContainsKey(e.ItemIndex) = False Then
                lvStock_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            End If
            ' If the fetch returned fewer rows than asked, the code below substitutes a blank row,
            ' because the ListView needs an item for every index.
            If ListviewCache.ContainsKey(e.ItemIndex) Then e.Item = ListviewCache(e.ItemIndex)
            If e.Item IsNot Nothing Then
                ' Even indices are light goldenrod and odd ones ivory, e.g. rows 0, 2, 4 share a
                ' colour.
                If (e.ItemIndex Mod 2 = 0) Then
                    e.Item.BackColor = Color.LightGoldenrodYellow
                Else
                    e.Item.BackColor = Color.Ivory
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


        Dim item As ListViewItem = Nothing
        If ListviewCache IsNot Nothing AndAlso ListviewCache.TryGetValue(e.ItemIndex, item) Then
            e.Item = item
        Else
            lvStock_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            If ListviewCache.TryGetValue(e.ItemIndex, item) Then
                e.Item = item
            Else
                e.Item = GetDummyListViewItem(e.ItemIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The blank row is cached under its index, so that index is not queried again until the next
    ''' reset.
    ''' </summary>
    Private Function GetDummyListViewItem(StartIndex As Integer) As ListViewItem
        Dim lvi As New ListViewItem()
        Dim ItemCount As Integer = StartIndex
        ' A Tag of 0 means accepting a blank row returns SKU 0.
        lvi.Tag = 0
        lvi.UseItemStyleForSubItems = False
        lvi.Text = ""
        lvi.Name = ""
        lvi.SubItems.Add("").Name = "Description"
        lvi.SubItems.Add("").Name = "StockLevel"
        lvi.SubItems.Add("").Name = "IncTaxPrice"
        ListviewCache.Add(ItemCount, lvi)
        Return lvi

    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub frmOrderStockPicker_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
		If (e.KeyCode = Keys.Enter) Then
			AcceptItem()
		End If

		If e.KeyCode = Keys.Escape Then
			Me.DialogResult = Windows.Forms.DialogResult.Cancel
			Me.Close()
			e.Handled = True
		End If

	End Sub

	Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        AcceptItem()
    End Sub

    ''' <summary>
    ''' Only the first selected index is used; DialogResult.None keeps the form open after the
    ''' message, and any exception closes it with Abort.
    ''' </summary>
    Private Sub AcceptItem()
        Try
            If lvStock.SelectedIndices.Count > 0 Then

                ' In virtual mode this index access raises RetrieveVirtualItem, so the item comes
                ' from the cache.
                _SKU = lvStock.Items(lvStock.SelectedIndices(0)).Tag
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show("Please select a product.", "Select Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If
        Catch ex As Exception
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
        End Try
    End Sub

    Private Sub InitialiseColumnWidths()
        ' These values are starting widths; ResizeColumns later recalculates the description and
        ' price columns.
        lvStock.Columns(0).Width = 55
        lvStock.Columns(1).Width = 360
        lvStock.Columns(2).Width = 116
        lvStock.Columns(3).Width = 116
    End Sub

    ''' <summary>
    ''' Fits the price column to its content, then gives the description column whatever width
    ''' remains.
    ''' </summary>
    Private Sub ResizeColumns()
        Try

            lvStock.AutoResizeColumn(3, ColumnHeaderAutoResizeStyle.ColumnContent)
            ' Any content width under 200 becomes 100, e.g. 150 becomes 100 while 250 stays.
            If lvStock.Columns(3).Width < 200 Then
                lvStock.Columns(3).Width = 100
            End If

            Dim LVWidth As Integer = lvStock.Width
            Dim SKUWidth As Integer = lvStock.Columns(0).Width
            Dim StockWidth As Integer = lvStock.Columns(2).Width
            Dim PriceWidth As Integer = lvStock.Columns(3).Width
            ' The 40 is subtracted as a margin, e.g. 700 - 40 - (55 + 116 + 100) leaves 389.
            lvStock.Columns(1).Width = LVWidth - 40 - (SKUWidth + StockWidth + PriceWidth)

            If _ShowStockLevels = True Then
                ' Centres the stock heading panel over the stock column, e.g. 55 + 389 + 58 = 502,
                ' and a panel 120 wide gives 502 - 60 + 13 = 455.
                Dim Div As Integer = lvStock.Columns(0).Width + lvStock.Columns(1).Width + (lvStock.Columns(2).Width / 2)
                pnStockHeading.Left = Div - (pnStockHeading.Width / 2) + 13
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmOrderStockPicker_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            ResizeColumns()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub lvStock_DoubleClick(sender As Object, e As EventArgs) Handles lvStock.DoubleClick
        AcceptItem()
    End Sub

    'The ListView is normally virtually 16 high by default, which, if this managed to get down to a DPI of 150%,
    'would result in an unworkable 10.5 image size (virtual height - unit is not pixels so you end up with a half pixel).
    Private Sub SetListViewHeight(listView As ListView, height As Integer)
        ' A 1-pixel-wide image sets the row height without showing any visible image.
        Dim list As New ImageList()
        list.ImageSize = New System.Drawing.Size(1, height)
        listView.SmallImageList = list
    End Sub

    ''' <summary>
    ''' Fires once typing pauses; disabling first makes each pause reload the list only once.
    ''' </summary>
    Private Sub timKeypress_Tick(sender As Object, e As EventArgs) Handles timKeypress.Tick
        Try

            timKeypress.Enabled = False
            ResetListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        ' Every key stops the timer, so each keystroke restarts the wait before the reload.
        timKeypress.Enabled = False

        If e.KeyCode = Keys.Enter Then
            AcceptItem()
            e.Handled = True
            Return
        End If

        ' Up and Down move focus into the list so that the arrow keys move the selection there
        ' instead of the text cursor.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            lvStock.Focus()
            e.Handled = True
            Return
        End If

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.Handled = True
            Return
        End If

        ' Reached only for keys that may edit the search text, so only those schedule a reload.
        timKeypress.Enabled = True

    End Sub

    Private Sub lvStock_KeyDown(sender As Object, e As KeyEventArgs) Handles lvStock.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            AcceptItem()
        End If

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.Handled = True
        End If

    End Sub

    Private Sub frmOrderStockPicker_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles MyBase.DpiChanged
        ' Scales each column by the DPI ratio, e.g. 96 to 144 gives 1.5 and turns 116 into 174.
        Dim ratio As Single = Convert.ToSingle(CDbl(e.DeviceDpiNew / e.DeviceDpiOld))

        For Each LVColumn As ColumnHeader In lvStock.Columns
            Dim w = LVColumn
            w.Width = CInt(w.Width * ratio)
        Next

        ' Queued through the message loop so that ResizeColumns runs after the DPI change has been
        ' applied to the form.
        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))
    End Sub

    Protected Sub AfterDpiChange()
        Me.ResizeColumns()
    End Sub
End Class
