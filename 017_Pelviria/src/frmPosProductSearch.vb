' A product picker dialog lists products in a virtual list view filtered by the search box text,
' and on acceptance exposes the chosen row's SKU with DialogResult OK. VirtualListSize comes from
' a count query on the search text, and rows are built on demand from a ranged query and held in
' ListviewCache; ResetListView drops that cache whenever the search is rerun. Typing restarts the
' timKeypress timer, so the list is rebuilt only after a pause. The Shown handler reads two
' settings on background tasks, places the window, then resets and lays out the columns. The
' _Initialised and _formShown flags hold off key handling and DPI rescaling until that completes,
' and placement is saved to settings on close.
Imports System.Threading
Imports System.Threading.Tasks
Imports IXTETOR.Config.EPOS
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.WPF.Framework
Imports Pelviria.WPF.Framework.Views

Friend Class frmPosProductSearch
    Inherits Pelviria.Classes.DpiAwareForm

    Sub New()

        ForceInitialDpiChange(My.Settings.POSProductPickerViewLocation)

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set only at the end of the Shown handler; until then the form-level KeyDown handler ignores
    ''' every key.
    ''' </summary>
    Private _Initialised As Boolean = False
    ''' <summary>
    ''' Also set at the end of Shown; DpiChanged events arriving earlier are ignored, so no
    ''' rescaling runs before the first layout.
    ''' </summary>
    Private _formShown As Boolean = False

    ''' <summary>
    ''' Maps a virtual row index to its built ListViewItem. Nothing means rebuild: CacheVirtualItems
    ''' recreates it and requeries the list size. Indices refer to one filtered result, so the cache
    ''' is dropped whenever the search runs again.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)

    ''' <summary>
    ''' Stays True until the background task in Shown overwrites it, so any ResizeColumns call
    ''' before then treats the stock column as shown.
    ''' </summary>
    Private _ShowStockLevels As Boolean = True

    Private Sub frmPosProductSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor


        RestoreWindowPosition()
    End Sub

    Private Sub RestoreWindowPosition()
        ' Before the first save there is no stored size or location, so the designer's placement
        ' is kept.
        If Not (My.Settings.POSProductPickerWindowsettingsSavedForFirstTime) Then
            Return
        End If
        Dim sizer = New WinFormsWindowSizer()
        sizer.Restore(Me,
                      My.Settings.POSProductPickerViewSize,
                      My.Settings.POSProductPickerViewLocation,
                      FormWindowState.Normal)
    End Sub

    Private _StockControlMode As IXTETOR.Config.Products.StockControlModes
    Public Property StockControlMode As IXTETOR.Config.Products.StockControlModes
        Get
            Return _StockControlMode
        End Get
        Set(ByVal value As IXTETOR.Config.Products.StockControlModes)
            _StockControlMode = value
        End Set
    End Property

    ''' <summary>
    ''' DoubleBuffered is a protected ListView member, so a subclass is needed to switch it on.
    ''' </summary>
    Public Class listview_NoFlicker
        Inherits ListView
        Sub New()
            MyBase.New()
            Me.DoubleBuffered = True
        End Sub
    End Class

    Private _SKU As Integer
    ''' <summary>
    ''' Set only by AcceptItem from the selected row's Tag; stays 0 when the dialog is cancelled or
    ''' aborted.
    ''' </summary>
    Public ReadOnly Property SKU As Integer
        Get
            Return _SKU
        End Get
    End Property

    Private _TradeMode As Boolean
    Public Property TradeMode As Boolean
        Get
            Return _TradeMode
        End Get
        Set(ByVal value As Boolean)
            _TradeMode = value
        End Set
    End Property

    ''' <summary>
    ''' When set non-empty before showing, Shown pre-fills the search box and changes the caption.
    ''' </summary>
    Public Property SearchTerm As String
        Get
            Return _SearchTerm
        End Get
        Set(ByVal value As String)
            _SearchTerm = value
        End Set
    End Property

    ''' <summary>
    ''' The two settings reads run on thread-pool tasks while placement is done on the UI thread.
    ''' The Await resumes on the UI thread before anything that depends on those values is touched.
    ''' Finally restores the wait cursor set in Load, even if a step throws.
    ''' </summary>
    Private Async Sub frmPosProductSearch_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Try
            Dim tasks As New List(Of Task)

            ' These lambdas write form fields from worker threads; the fields are read only after
            ' WhenAll completes.
            tasks.Add(Task.Run(Sub() _ShowStockLevels = IXTETOR.Config.EPOS.ShowStockLevels))

            tasks.Add(Task.Run(Sub() StockControlMode = IXTETOR.Config.Products.StockControlMode))

            If Not (Parent Is Nothing) Then
                ' A saved point within 25 px of the parent's right edge or 35 px of its bottom
                ' resets the window to the origin. For example, with a parent 800 wide, a saved X
                ' of 780 is at least 775, so the location becomes (0,0).
                If (My.Settings.POSProductPickerViewLocation.X >= Me.Parent.Width - 25 Or
                    My.Settings.POSProductPickerViewLocation.Y >= Me.Parent.Height - 35) Then
                    Me.Location = New Point(0, 0)

                Else
                    Me.Location = My.Settings.POSProductPickerViewLocation

                End If
            Else
                Me.Location = My.Settings.POSProductPickerViewLocation
            End If


            Me.Size = My.Settings.POSProductPickerViewSize

            If Not (String.IsNullOrEmpty(_SearchTerm)) Then
                Me.Text = "Multiple Matching Products Found - Select Correct Product..."
                Me.txtSearch.Text = _SearchTerm
            Else
                ' Only the field changes here; both list queries read txtSearch.Text, not
                ' _SearchTerm.
                _SearchTerm = "%"
            End If


            Me.imgHardHat.Visible = Me.TradeMode


            Await Task.WhenAll(tasks)


            ' Zero width hides the stock column but keeps column indices 0–3 fixed for
            ' ResizeColumns and the row builder, which still adds a stock subitem.
            If (_ShowStockLevels = False) Then
                Me.pnStockHeading.Visible = False
                Me.lvStock.Columns(2).Width = 0
            End If

            ResetListView()

            ' ResizeColumns runs again after DoColumnScaling widens the form and the SKU and stock
            ' columns, so the description width is recomputed from the scaled values.
            ResizeColumns()

            DoColumnScaling()

            ResizeColumns()

            Me.txtSearch.Focus()
            _Initialised = True
            _formShown = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Setting the cache to Nothing makes the next CacheVirtualItems call rebuild it and requery
    ''' the count. Selection is cleared because old indices point into the previous result.
    ''' </summary>
    Private Sub ResetListView()
        Try
            If (ListviewCache IsNot Nothing) Then
                ListviewCache.Clear()
                ListviewCache = Nothing
            End If
            SetListViewSize()
            Me.lvStock.SelectedIndices.Clear()
            Me.lvStock.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub SetListViewSize()
        Try
            ' The count uses the same search text as the row query, so VirtualListSize lines up
            ' with the rows that query returns.
            Dim ListSize = IXTETOR.Products.VirtualListViewItemsBriefCount(Me.txtSearch.Text, Nothing)
            Me.lvStock.VirtualListSize = ListSize
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Called by the list view with an inclusive index range, and directly by RetrieveVirtualItem
    ''' for a single row. When every index in the range is already cached, no query runs.
    ''' </summary>
    Private Sub ListView1_CacheVirtualItems(ByVal sender As Object, ByVal e As System.Windows.Forms.CacheVirtualItemsEventArgs) Handles lvStock.CacheVirtualItems

        Try
            If Me.ListviewCache Is Nothing Then
                ListviewCache = New Dictionary(Of Integer, ListViewItem)
                SetListViewSize()
            End If
            Dim alreadyCached As Boolean = True
            For i As Integer = e.StartIndex To e.EndIndex
                If Not ListviewCache.ContainsKey(i) Then
                    alreadyCached = False
                    Exit For
                End If
            Next
            If alreadyCached Then
                Return
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Dim Idx As Integer
            Dim itm As ListViewItem

            Idx = e.StartIndex

            ' Idx advances once per returned record, so rows are keyed by position from
            ' StartIndex. Already cached rows are skipped but still counted, so later records land
            ' on the right index.
            For Each Record As IXTETOR.Products.ProductsListViewBriefData In IXTETOR.Products.VirtualListViewBriefData(e.StartIndex, e.EndIndex + 1, Me.txtSearch.Text, Me._TradeMode, Nothing)

                If Me.ListviewCache.ContainsKey(Idx) Then
                    Idx += 1
                    Continue For
                End If

                itm = New ListViewItem

                With itm
                    .UseItemStyleForSubItems = True
                    .Text = Record.SKU
                    ' AcceptItem reads the SKU back from Tag with CInt.
                    .Tag = Record.SKU
                    .SubItems.Add(Record.Description)
                    .SubItems.Add(Record.StockLevels)
                    .SubItems.Add(Format(Record.IncVatPrice, "0.00"))

                    ' Banding uses the absolute index, so colours stay consistent however rows are
                    ' fetched. For example, index 4 is LightGoldenrodYellow and index 5 is Ivory.
                    If (Idx Mod 2 = 0) Then
                        .BackColor = Color.LightGoldenrodYellow
                        For Each sitm As System.Windows.Forms.ListViewItem.ListViewSubItem In .SubItems
                            sitm.BackColor = Color.LightGoldenrodYellow
                        Next
                    Else
                        .BackColor = Color.Ivory
                        For Each sitm As System.Windows.Forms.ListViewItem.ListViewSubItem In .SubItems
                            sitm.BackColor = Color.Ivory
                        Next
                    End If
                End With

                Me.ListviewCache.Add(Idx, itm)
                Idx += 1
            Next

        Catch ex As Exception
            MessageBox.Show("Could not build list of products - " & ex.Message)
        End Try
    End Sub
    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles lvStock.RetrieveVirtualItem
        Try
            If Not Me.ListviewCache Is Nothing Then

                Dim cachedItem As ListViewItem = Nothing
                If Me.ListviewCache.TryGetValue(e.ItemIndex, cachedItem) Then
                    e.Item = cachedItem
                    Return
                End If
            End If
            ' On a miss, this fills just this index through the cache handler, which also
            ' recreates a reset cache. If the query returned no row for this index, the dictionary
            ' lookup throws and the catch shows the message.
            ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
            e.Item = ListviewCache(e.ItemIndex)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmPosProductSearch_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try
            If Not _Initialised Then
                Exit Sub 'Prevent errors which occur when closing the form using an ESC KeyDown event before the Form_Load event has completed.
            End If
            If e.KeyCode = Keys.Enter Then AcceptItem()
            If e.KeyCode = Keys.Escape Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
                e.Handled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Acceptance happens on mouse press rather than on click.
    ''' </summary>
    Private Sub btnOk_MouseDown(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles btnOk.MouseDown
        AcceptItem()
    End Sub

    Private Sub AcceptItem()
        Try
            If Me.lvStock.SelectedIndices.Count > 0 Then
                ' In virtual mode, Items goes through RetrieveVirtualItem, so this reads the
                ' cached row's Tag. Any exception here, such as a Tag that CInt cannot convert,
                ' closes the dialog with Abort.
                Me._SKU = CInt(Me.lvStock.Items(Me.lvStock.SelectedIndices(0)).Tag)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show("Please select a product.", "Select Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Me.Close()
        End Try
    End Sub
    Private Sub ResizeColumns()
        Dim COL_SKU = 0
        Dim COL_DESC = 1
        Dim COL_STOCK = 2
        Dim COL_PRICE = 3


        Dim ListW As Integer
        Dim S1, S2, S3 As Integer

        Try
            lvStock.AutoResizeColumn(COL_PRICE, ColumnHeaderAutoResizeStyle.ColumnContent)

            ' After the autosize, a price column under 200 scaled px is set to 90 scaled px; wider
            ' content keeps its autosized width.
            If Me.lvStock.Columns(COL_PRICE).Width < (200 * gScreenScaling) Then
                Me.lvStock.Columns(COL_PRICE).Width = 90 * gScreenScaling
            End If

            If (_ShowStockLevels = True) Then
                lvStock.AutoResizeColumn(COL_STOCK, ColumnHeaderAutoResizeStyle.ColumnContent)
                With lvStock.Columns(COL_STOCK)
                    ' The autosized stock width is multiplied by gScreenScaling on top of the
                    ' autosize.
                    .Width = .Width * gScreenScaling
                End With
            End If


            ListW = Me.lvStock.Width
            S1 = Me.lvStock.Columns(COL_SKU).Width
            S2 = Me.lvStock.Columns(COL_STOCK).Width
            S3 = Me.lvStock.Columns(COL_PRICE).Width

            ' The description column takes what is left. For example, at scaling 1 with a list 800
            ' wide and SKU 80, stock 60 and price 90: 800 − (24 + 230) = 546.
            Me.lvStock.Columns(COL_DESC).Width = (ListW - ((24 * gScreenScaling) + (S1 + S2 + S3)))

            If (_ShowStockLevels = True) Then
                ' Centres the stock heading panel over the stock column, then shifts it 10 scaled
                ' px right.
                Dim stockCentre As Integer =
                CInt(Me.lvStock.Columns(COL_SKU).Width + Me.lvStock.Columns(COL_DESC).Width + (Me.lvStock.Columns(COL_STOCK).Width / 2))
                pnStockHeading.Left =
                CInt(stockCentre - (pnStockHeading.Width / 2) + (10 * gScreenScaling))
            End If

            lblDescription.Left = Me.lvStock.Columns(COL_SKU).Width + (10 * gScreenScaling)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub frmPosProductSearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' Runs on every size change, so the description column keeps filling the list's width.
            Me.ResizeColumns()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub lvStock_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvStock.DoubleClick
        AcceptItem()
    End Sub

    Dim _SearchTerm As String = String.Empty

    Private Sub timKeypress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timKeypress.Tick
        Try
            ' Disabling first makes each pause trigger only one rebuild.
            Me.timKeypress.Enabled = False
            ResetListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        Try
            ' Disabling here and re-enabling at the end restarts the interval on every key, so the
            ' list refreshes only once typing stops. Enter, arrows and Escape return early without
            ' restarting it.
            timKeypress.Enabled = False

            If (e.KeyCode = Keys.Enter) Then
                AcceptItem()
                e.Handled = True
                Exit Sub
            End If

            If (e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) Then
                lvStock.Focus()
                e.Handled = True
                Exit Sub
            End If

            If e.KeyCode = Keys.Escape Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
                e.Handled = True
                Exit Sub
            End If

            timKeypress.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub lvStock_KeyDown(sender As Object, e As KeyEventArgs) Handles lvStock.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then AcceptItem()

            If e.KeyCode = Keys.Escape Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
                e.Handled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmPosProductSearch_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.POSProductPickerViewLocation = Me.Location
        ' Width is stored divided by gScreenScaling and height as is. Shown applies the stored
        ' size, then DoColumnScaling multiplies the width back. At scaling 1.5, a width of 900 is
        ' saved as 600 and restored to 900.
        My.Settings.POSProductPickerViewSize = New Size(Me.Size.Width / gScreenScaling, Me.Size.Height)

    End Sub

    Protected Overrides Sub DoDpiScaling(ByVal oldDpiScaling As Integer, ByVal newDpiScaling As Integer)
        Tracer.Log("DoDpiScaling()")
        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        ' The factor is only logged; the rescaling itself is done by AfterDpiChange.
        Dim scalingFactor As Single = CSng(newDpiScaling / oldDpiScaling)
        Tracer.Log($"   scalingFactor:{scalingFactor}")

        PerformLayout()
        ' Queued with BeginInvoke so the columns are resized after the current DPI handling and
        ' layout have finished on the UI thread.
        BeginInvoke(New Action(AddressOf AfterDpiChange))

    End Sub

    Protected Overrides Sub AfterDpiChange()
        Dim label = "AfterDpiChange()"
        Tracer.Log(label)
        Me.ResizeColumns()
    End Sub
    ''' <summary>
    ''' Called once from Shown. It scales the form width and the SKU and stock columns by
    ''' gScreenScaling; the price and description widths come from ResizeColumns.
    ''' </summary>
    Private Sub DoColumnScaling()
        Me.Width = CInt(Me.Width * gScreenScaling)
        With Me.lvStock.Columns(0)
            .Width = CInt(.Width * gScreenScaling)
        End With

        With Me.lvStock.Columns(2)
            .Width = CInt(.Width * gScreenScaling)
        End With
    End Sub

    Private Sub frmPosProductSearch_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        Tracer.Log("OrderForm_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")
        ' Before the first Shown pass there are no laid-out columns to rescale.
        If Not (_formShown) Then
            Return
        End If
        Tracer.Log("   _formShown is true - DoDpiScaling()")
        DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
    End Sub
End Class
