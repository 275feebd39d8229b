' A modal product picker that shows products in a virtual-mode list view and hands back the SKU
' the user chooses. The row count comes from IXTETOR.Products.VirtualListViewItemsBriefCount for
' the search text. Rows are fetched in ranges from VirtualListViewBriefData on demand and kept in
' a dictionary keyed by row index. Typing restarts a timer whose tick clears that cache and
' reloads the row count, so the list is rebuilt once typing pauses. Enter, double-click or OK
' stores the selected row's Tag as SKU and closes with OK, while Escape or Cancel closes with
' Cancel.
Imports IXTETOR

Namespace Products
Public Class frmOrderStockPicker
    Inherits System.Windows.Forms.Form

#Region " Constructor "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' The flag is passed to every range fetch as the trade-mode argument, and on load it decides
    ''' whether the hard hat image shows.
    ''' </summary>
    Public Sub New(ByVal isTradeMode As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.TradeMode = isTradeMode
    End Sub


#End Region

#Region " Private Properties "
    ''' <summary>
    ''' Holds the chosen SKU, set only by AcceptItem, so read SKU only after the dialog returns OK.
    ''' </summary>
    Private _SKU As Integer
    Private _TradeMode As Boolean
    Private _SearchTerm As String = String.Empty
    Private _SelectedItem As Integer = 0
    Private _ShowStockLevels As Boolean = True
    Private PreviousColour As New System.Drawing.Color
    ''' <summary>
    ''' Maps a virtual row index to its built item. Nothing means the cache is stale, and the next
    ''' CacheVirtualItems call recreates it and reloads the row count.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)
#End Region

#Region " Inherited Controls "

    ''' <summary>
    ''' A list view with double buffering turned on, so redraws during scrolling paint off screen
    ''' first.
    ''' </summary>
    Public Class listview_NoFlicker
        Inherits System.Windows.Forms.ListView

        Public Sub New()
            MyBase.New()
            DoubleBuffered = True
        End Sub
    End Class

#End Region

#Region " Public Properties "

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
        Set(ByVal Value As String)
            _SearchTerm = Value
        End Set
    End Property

    Public Property SelectedItem() As Integer
        Get
            Return _SelectedItem
        End Get
        Set(ByVal Value As Integer)
            _SelectedItem = Value
        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Drops the whole cache so every row is fetched again with the current txtSearch text, then
    ''' resets the row count and repaints.
    ''' </summary>
    Private Sub ResetListView()
        'This method resets the list view, populating it with data from a new SearchText 
        'entered by the user. 
        Try
            Cursor = Cursors.WaitCursor

            ' A selected index left over from the old results could point past the new
            ' VirtualListSize, so the selection is cleared first.
            lvStock.SelectedIndices.Clear()
            If (ListviewCache IsNot Nothing) Then
                ListviewCache.Clear()
                ListviewCache = Nothing
            End If
            SetListViewSize()

            lvStock.Refresh()

        Catch ex As Exception
            ' Let this one go
            If Debugger.IsAttached Then MessageBox.Show(ex.ToString)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SetListViewSize()
        Try
            ' Setting VirtualListSize tells the list view how many rows exist; it then asks for
            ' rows through RetrieveVirtualItem and CacheVirtualItems.
            lvStock.VirtualListSize = IXTETOR.Products.VirtualListViewItemsBriefCount(txtSearch.Text, Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub lvStock_CacheVirtualItems(ByVal sender As Object, ByVal e As System.Windows.Forms.CacheVirtualItemsEventArgs) Handles lvStock.CacheVirtualItems
        Try
            ' A missing cache means a reset happened, so the row count is reloaded along with the
            ' new dictionary.
            If (ListviewCache Is Nothing) Then
                ListviewCache = New Dictionary(Of Integer, ListViewItem)
                Me.SetListViewSize()
            End If

            ' The scan stops at the first missing index. For a range of 10 to 14 with keys 10
            ' through 14 already cached, no fetch is made.
            Dim CacheAllReadyExists As Boolean = True
            For t As Integer = e.StartIndex To e.EndIndex
                If Not ListviewCache.ContainsKey(t) Then
                    CacheAllReadyExists = False
                    Exit For
                End If
            Next

            If CacheAllReadyExists Then Exit Sub

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Dim lvi As ListViewItem
            ' Returned rows take consecutive indices from StartIndex. The fetch is asked for
            ' (StartIndex, EndIndex + 1), so a range of 10 to 14 calls it with 10 and 15.
            Dim idx As Integer = e.StartIndex
            Dim SearchBrief As List(Of IXTETOR.Products.ProductsListViewBriefData) = _
                IXTETOR.Products.VirtualListViewBriefData(e.StartIndex, e.EndIndex + 1, txtSearch.Text, _TradeMode, Nothing)

            For Each Item As IXTETOR.Products.ProductsListViewBriefData In SearchBrief
                ' Rows already cached are kept, and idx still advances so later rows stay on their
                ' own positions. Dictionary.Add would throw on a duplicate key.
                If ListviewCache.ContainsKey(idx) Then
                    idx += 1
                    Continue For
                End If

                lvi = New ListViewItem
                lvi.UseItemStyleForSubItems = True

                lvi.Text = Item.SKU
                ' AcceptItem reads the SKU back from Tag with CType to Int32.
                lvi.Tag = Item.SKU
                lvi.Name = "SKU"
                lvi.SubItems.Add(Item.Description).Name = "Description"
                lvi.SubItems.Add(Item.StockLevels).Name = "StockLevels"
                ' Format gives two decimals, so 12.5 shows as "12.50".
                lvi.SubItems.Add(Format(Item.IncVatPrice, "0.00")).Name = "IncTaxPrice"

                ListviewCache.Add(idx, lvi)
                idx += 1
            Next
            ' The price column is sized to its content, so widths are recomputed after new rows
            ' arrive.
            Me.ResizeColumns()
        Catch ex As Exception
            MessageBox.Show("Could not build list of products - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' If the index is not cached, a single-row fetch runs, and the row is striped by its index.
    ''' </summary>
    Private Sub lvStock_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles lvStock.RetrieveVirtualItem

        Try
            If ((ListviewCache Is Nothing) OrElse Not (ListviewCache.ContainsKey(e.ItemIndex))) Then
                lvStock_CacheVirtualItems(Me, New System.Windows.Forms.CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            End If

            If Me.ListviewCache.ContainsKey(e.ItemIndex) Then e.Item = Me.ListviewCache(e.ItemIndex)

            If e.Item IsNot Nothing Then
                ' Even rows get LightGoldenrodYellow and odd rows get Ivory, so row 0 is yellow
                ' and row 1 is ivory. The colour is set on the cached item and stays with it.
                If (e.ItemIndex Mod 2 = 0) Then
                    e.Item.BackColor = Color.LightGoldenrodYellow
                Else
                    e.Item.BackColor = Color.Ivory
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' The second lookup covers a fetch that threw or returned fewer rows than asked. In that
        ' case a blank placeholder is stored, so the list view always receives an item.
        Dim CacheItem As ListViewItem = Nothing

        'Check to see if the item is in the ListviewCache.
        If (Not (Me.ListviewCache Is Nothing)) AndAlso (Me.ListviewCache.TryGetValue(e.ItemIndex, CacheItem)) Then
            e.Item = CacheItem
        Else
            ' Cache does not have it, so we use lvStock_CacheVirtualItems to do a data fetch and store the range we want, This should never happen
            lvStock_CacheVirtualItems(Me, New System.Windows.Forms.CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            If (Me.ListviewCache.TryGetValue(e.ItemIndex, CacheItem)) Then
                e.Item = CacheItem
            Else
                ' The placeholder's Tag is 0, so accepting that row yields SKU 0.
                e.Item = GetDummyListViewItem(e.ItemIndex)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a blank row with three empty subitems so its column count matches real rows. It is
    ''' cached under the index, so later requests return it without a new fetch until the next
    ''' reset.
    ''' </summary>
    Private Function GetDummyListViewItem(ByVal StartIndex As Integer) As ListViewItem
        Dim lvi As New ListViewItem
        lvi.Tag = 0
        lvi.UseItemStyleForSubItems = False
        lvi.Text = ""
        lvi.Name = ""
        lvi.SubItems.Add("").Name = "Description"
        lvi.SubItems.Add("").Name = "StockLevel"
        lvi.SubItems.Add("").Name = "IncTaxPrice"

        Me.ListviewCache.Add(StartIndex, lvi)
        Return lvi
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub frmOrderStockPicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then AcceptItem()

        If e.KeyCode = Keys.Escape Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.Handled = True
        End If

    End Sub

    Private Sub frmOrderStockPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here. InitialiseColumnWidths sets the stock column to its scaled width,
        ' and the hide step further down then sets it to 0. ResetListView runs last so the first
        ' fetch sees the search text already placed in txtSearch.
        _ShowStockLevels = Config.EPOS.ShowStockLevels
        Me.InitialiseColumnWidths()

        If Not String.IsNullOrEmpty(Me.SearchTerm) Then
            Me.Text = "Multiple Matching Products Found - Select Correct Product..."
            txtSearch.Text = Me.SearchTerm
        Else
            ' "%" is stored only in SearchTerm; txtSearch is left unchanged, and fetches read
            ' txtSearch.Text.
            Me.SearchTerm = "%"
        End If

        If Me.TradeMode Then
            imgHardHat.Visible = True
        Else
            imgHardHat.Visible = False
        End If

        ' In any stock control mode other than automatic, the two automatic headings are hidden
        ' and the manual heading is shown.
        If Config.Products.StockControlMode <> Config.Products.StockControlModes.scmAutomatic Then
            lblAutoStockHeading1.Visible = False
            lblAutoStockHeading2.Visible = False
            lblManualStockHeading.Visible = True
        End If

        If Not _ShowStockLevels Then
            pnStockHeading.Visible = False
            lvStock.Columns(2).Width = 0
        End If

        Call ResetListView()
    End Sub

    Private Function GetScreenScaling() As Double
        Using g As Graphics = CreateGraphics()
            ' The factor is relative to 96 DPI, so 144 DPI gives 1.5.
            Return g.DpiX / 96
        End Using
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        AcceptItem()
    End Sub

    Private Sub AcceptItem()

        Try
            If lvStock.SelectedIndices.Count > 0 Then
                ' The first selected row's Tag becomes the SKU. Any exception here closes the
                ' dialog with Abort.
                _SKU = CType(lvStock.Items(lvStock.SelectedIndices(0)).Tag, Int32)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show("Please select a product.", "Select Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' None keeps the modal dialog open so the user can pick a row.
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If

        Catch ex As Exception
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Me.Close()

        End Try
    End Sub

    Private Sub InitialiseColumnWidths()
        ' Widths are 96 DPI values scaled up. CInt rounds halves to even, so at 1.5, 55 becomes
        ' 82.5 and then 82.
        lvStock.Columns(0).Width = CInt(55 * GetScreenScaling())
        lvStock.Columns(1).Width = CInt(369 * GetScreenScaling())
        lvStock.Columns(2).Width = CInt(116 * GetScreenScaling())
        lvStock.Columns(3).Width = CInt(116 * GetScreenScaling())
    End Sub

    Private Sub ResizeColumns()
        'Here we will ensure each column is it's correct width.
        Try
            ' The price column is fitted to content, then anything under 200 scaled pixels is set
            ' to 90. At scaling 1, a content width of 120 becomes 90.
            lvStock.AutoResizeColumn(3, ColumnHeaderAutoResizeStyle.ColumnContent)
            If lvStock.Columns(3).Width < 200 * GetScreenScaling() Then
                lvStock.Columns(3).Width = CInt(90 * GetScreenScaling())
            End If

            Dim listviewWidth As Integer = lvStock.Width
            Dim SkuWidth As Integer = lvStock.Columns(0).Width
            Dim StockLevels As Integer = lvStock.Columns(2).Width
            Dim Price As Integer = lvStock.Columns(3).Width
            ' The description column takes what is left after a 24 scaled-pixel margin. With a
            ' width of 700, scaling 1 and columns of 55, 116 and 90, it gets 415.
            lvStock.Columns(1).Width = CInt(listviewWidth - (24 * GetScreenScaling()) - (SkuWidth + StockLevels + Price))


            If _ShowStockLevels Then

                ' Now centre the stock heading over the stock column.
                Dim AveWidth As Integer = CInt(lvStock.Columns(0).Width + lvStock.Columns(1).Width + (lvStock.Columns(2).Width / 2))
                pnStockHeading.Left = CInt((AveWidth - (pnStockHeading.Width / 2)) + (15 * GetScreenScaling()))

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub frmOrderStockPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            Call ResizeColumns()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub lvStock_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvStock.DoubleClick
        AcceptItem()
    End Sub

    Private Sub frmOrderStockPicker_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Row height follows the small image height, so a 1 by 22 image list makes rows 22 pixels
        ' tall. This value is not DPI-scaled.
        SetListViewHeight(lvStock, 22)

        Call ResizeColumns()


    End Sub

    Private Sub SetListViewHeight(ByVal listView As ListView, ByVal height As Integer)
        Dim imgList As New ImageList()
        imgList.ImageSize = New Size(1, height)
        listView.SmallImageList = imgList
    End Sub
    Private Sub timKeypress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timKeypress.Tick
        'Here we will reset the list
        Try
            ' The timer is turned off first so each pause in typing causes one reset.
            timKeypress.Enabled = False

            ResetListView()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        ' Every key stops the timer, and ordinary keys start it again, so the reset fires only
        ' after a full interval with no keys pressed.
        timKeypress.Enabled = False

        If e.KeyCode = Keys.Enter Then
            ' If we already have a matching stock code, then add an item to the order.
            AcceptItem()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            ' Move down to the list view.
            lvStock.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Close()
            e.Handled = True
        Else
            timKeypress.Enabled = True
        End If
    End Sub

    Private Sub lvStock_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvStock.KeyDown
        ' Enter and Escape behave as they do on the form and in the search box.
        If e.KeyCode = Keys.Enter Then AcceptItem()

        If e.KeyCode = Keys.Escape Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.Handled = True
        End If

    End Sub

#End Region

End Class
End Namespace
