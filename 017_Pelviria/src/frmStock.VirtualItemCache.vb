' Fills a cache of ListViewItems for the virtual-mode product list when the ListView asks for a
' block of rows to be prepared. The handler first checks whether every requested index is already
' in ListviewCache. Only if at least one is missing does it normalise the form's filter fields,
' fetch that block through Products.VirtualListViewData and build one item for each returned row.
' Each item gets a ProductInfo in its Tag, one cell for each visible configured column,
' discontinued styling, threshold colouring and an alternating row stripe. The cache is keyed by
' absolute row index, and the Finally block restores the cursor however the handler ends.
Imports System.ComponentModel
Imports System.Data.Entity
Imports System.Data.Entity.Core.Objects
Imports System.Drawing.Printing
Imports AquilaControls
Imports IXTETOR.Classes
Imports IXTETOR.Config
Imports IXTETOR.db
Imports IXTETOR.Email
Imports IXTETOR.Orders
Imports IXTETOR.Products
Imports eam = IXTETOR.Email.EmailMgr
Imports pcn = IXTETOR.Config.ProductCondition
Imports dgs = IXTETOR.Config.DelimGridSettings
Imports em = IXTETOR.Environment.Modes
Imports cpc = IXTETOR.Config.Products

Partial Public Class frmStock
    Inherits Pelviria.Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber

    ''' <summary>
    ''' Runs when the virtual ListView announces the inclusive index range StartIndex..EndIndex it
    ''' is about to show. It only fills ListviewCache and draws nothing itself.
    ''' </summary>
    Private Sub ListView1_CacheVirtualItems(sender As Object, e As CacheVirtualItemsEventArgs) _
        Handles ListView1.CacheVirtualItems
        ' Everything below runs inside one Try. Any failure, including a Nothing in one of the
        ' .Value reads, ends in a message box rather than an unhandled exception, and Finally
        ' resets the cursor even on the early Exit Sub.
        Try
            ' The wait cursor covers both the database fetch and the item building. It is reset
            ' only in Finally.
            Me.Cursor = Cursors.WaitCursor

            'checks if we have it - if not, we have to get the visible items
            If ListviewCache Is Nothing Then
                ' The dictionary is created lazily on the first request, and SetListViewSize is
                ' called at that moment only, not for later blocks.
                ListviewCache = New Dictionary(Of Int32, System.Windows.Forms.ListViewItem)
                SetListViewSize()
            End If

            ' Scan the requested range and stop at the first index not yet cached. A single gap is
            ' enough to fetch the whole block again.
            Dim allExist As Boolean = True

            For i As Integer = e.StartIndex To e.EndIndex
                If Not ListviewCache.ContainsKey(i) Then
                    allExist = False
                    Exit For
                End If
            Next

            ' Example: a request for 0..19 after 0..19 was built finds every key and returns here
            ' without touching the database. A request for 10..29 finds 20 missing and fetches
            ' 10..29 again.
            If allExist Then
                Exit Sub
            End If

            ' The stored filters use % as a match-everything marker and are normalised before
            ' being passed on. A % search text becomes an empty string, and a % type or subtype
            ' becomes 0.
            Dim filter As String = _FindFilter
            If filter = "%" Then filter = ""
            Dim typeFilter As String = _TypeFilter
            If typeFilter = "%" Then typeFilter = "0"
            Dim subTypeFilter As String = _SubTypeFilter
            If subTypeFilter = "%" Then subTypeFilter = "0"
            ' _ShowInStockOnly is held as text, and only the exact value 1 turns the in-stock
            ' restriction on. Any other value leaves it off.
            Dim showInStockOnly As Boolean = False
            If _ShowInStockOnly = "1" Then
                showInStockOnly = True
            End If

            Dim stockData As List(Of ProductsListViewData)
            ' EndIndex is inclusive in CacheVirtualItemsEventArgs, so one past it is passed as the
            ' second bound; a request for 40..59 passes 40 and 60. The list's own sort column and
            ' direction are passed so the fetched rows come back in the ListView's index order.
            stockData = Global.IXTETOR.Products.VirtualListViewData(e.StartIndex, e.EndIndex + 1, filter, typeFilter, subTypeFilter, _
                                                                  _ViewDiscontinued, showInStockOnly, _
                                                                  SortColumn, SortDirection, Nothing)

            ' i1 tracks the absolute ListView index of the current row. The nth returned row is
            ' taken to be row StartIndex + n, so the mapping relies on the query returning rows in
            ' order and without gaps.
            Dim i1 As Integer = e.StartIndex
            For Each item As ProductsListViewData In stockData

                ' Rows already cached are left untouched, but the index still advances so later
                ' rows keep their positions. For example, with 42 cached in a 40..44 block, rows
                ' 40, 41, 43 and 44 are built. Skipping also keeps Dictionary.Add from throwing on
                ' a duplicate key.
                If ListviewCache.ContainsKey(i1) Then
                    i1 += 1
                    Continue For
                End If
                Dim lvi As New System.Windows.Forms.ListViewItem
                ' UseItemStyleForSubItems is turned off so each cell can carry its own font and
                ' colours. As a result, every subitem below must copy the strikeout font and grey
                ' colour itself.
                lvi.UseItemStyleForSubItems = False
                ' Discontinued products are struck through and greyed. The item-level font and
                ' colour set here are what each subitem for such a row copies.
                If item.Discontinued Then
                    lvi.Font = New Font(lvi.Font, FontStyle.Strikeout)
                    lvi.ForeColor = Color.DarkGray
                End If
                ' CategoryId, SubcategoryId and Published are read with .Value. A row where any of
                ' them is Nothing throws, and the exception lands in the outer Catch, which
                ' abandons the rest of the block.
                Dim info As New ProductInfo With {.StockId = item.SKU, .Category = item.CategoryId.Value,
                                                  .Subcategory = item.SubcategoryId.Value,
                                                  .Published = item.Published.Value, .Notes = item.Comments,
                                                  .Description = item.Description}

                'need the assembly flag (as well as the stock Id) so we can allow + and -, etc.
                info.IsAssembly = item.AssemblyIdDefaultVersion.HasValue

                ' The Tag carries the ProductInfo for the row, so code that only has the
                ' ListViewItem can reach the SKU, category, notes and assembly flag.
                lvi.Tag = info

                'isPublished when in MultiSubCategoryMode - are in sync with original list (with downloaded pub data):
                info.Published = TrackedPublishingStatus(info.StockId, info.Category, _
                                                         info.Published)
                ' UpdatePublishedList is called once for each newly built row, with its
                ' subcategory and the published flag that resulted. Rows skipped because they were
                ' already cached do not call it again.
                UpdatePublishedList(item.SubcategoryId.Value, info.Published)

                'order if matters
                Dim firstSet As Boolean = True
                ' With assemblies enabled, firstSet starts False. The item Text therefore stays
                ' empty, leaving the first ListView column for the image, and every visible
                ' configured column, the first one included, becomes a subitem.
                If _assembliesEnabled Then
                    firstSet = False
                    ' Only rows with a default assembly version get the tooltip and image index 1.
                    ' Other rows keep the default ImageIndex and show no image.
                    If item.AssemblyIdDefaultVersion IsNot Nothing Then
                        lvi.ToolTipText = "Product is an assembly of other products..."
                        lvi.ImageIndex = 1
                    End If
                End If


                ' Columns is walked in order, and hidden columns produce no cell at all for this
                ' row.
                For Each itemx As IXTETOR.Config.ListViews.ListViewColumnData In Columns
                    If itemx.ColumnVisible Then
                        ' Each Case writes one cell. The text branch sets Name on the item and the
                        ' subitem branch sets Name on the new cell, so a cell can be looked up by
                        ' its column name.
                        Select Case itemx.Name
                            Case "ID"
                                If firstSet Then
                                    lvi.Text = item.SKU
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                            lvi.SubItems.Add(item.SKU)
                                    l.Name = itemx.Name
                                    ' The back colour copied here is the item's colour at this
                                    ' moment, before the stripe is chosen. The stripe loop at the
                                    ' end sets every subitem's back colour again.
                                    l.BackColor = lvi.BackColor
                                    ' Because UseItemStyleForSubItems is off, a discontinued row's
                                    ' cell needs its own copy of the grey colour and strikeout
                                    ' font. The same pattern repeats in every column below.
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "OurSKU"
                                If firstSet Then
                                    lvi.Text = item.OurStockCode
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.OurStockCode)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "Manufacturer"
                                If firstSet Then
                                    lvi.Text = item.ManufacturerName
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.ManufacturerName)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "SubType"
                                If firstSet Then
                                    lvi.Text = item.SubCategory
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.SubCategory)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "Description"
                                If firstSet Then
                                    lvi.Text = item.Description
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.Description)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "Supplier"
                                If firstSet Then
                                    lvi.Text = item.SupplierName
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.SupplierName)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "TradePrice"
                                If firstSet Then
                                    ' Prices are formatted to two decimal places, so 12.5 is shown
                                    ' as 12.50, using the current culture's decimal separator.
                                    lvi.Text = Format(item.TradePrice, "0.00")
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                            lvi.SubItems.Add(Format(item.TradePrice, "0.00"))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "RetailPrice"
                                If firstSet Then
                                    lvi.Text = Format(item.RetailPrice, "0.00")
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                            lvi.SubItems.Add(Format(item.RetailPrice, "0.00"))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "IncVatPrice"
                                ' The VAT-inclusive price cell is created only when
                                ' IsVatRegistered is true. Otherwise this column adds nothing for
                                ' the row.
                                If IsVatRegistered Then
                                    If firstSet Then
                                        lvi.Text = Format(item.RetailIncVatPrice, "0.00")
                                        lvi.Name = itemx.Name
                                    Else
                                        Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                                lvi.SubItems.Add(Format(item.RetailIncVatPrice, "0.00"))
                                        l.Name = itemx.Name
                                        l.BackColor = lvi.BackColor
                                        If item.Discontinued Then
                                            l.ForeColor = lvi.ForeColor
                                            l.Font = lvi.Font
                                        End If
                                    End If
                                End If

                            Case "StockLevel"
                                If firstSet Then
                                    ' In the text form the raw stock level is shown with no
                                    ' low-stock colouring. The colouring below applies only when
                                    ' this column is a subitem.
                                    lvi.Text = CStr(item.StockLevel.Value)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                            lvi.SubItems.Add(CStr(item.StockLevel.Value))
                                    ' Allocated stock counts against the level only when stock
                                    ' control is active, meaning the mode is neither ImportOnly
                                    ' nor Disabled. In those two modes allocated stays 0 and the
                                    ' raw level is compared.
                                    Dim allocated As Int32 = 0
                                    If Not StockControlMode = cpc.StockControlModes.ImportOnly And Not StockControlMode = cpc.StockControlModes.Disabled Then
                                        allocated = item.Allocated
                                    End If

                                    ' Low-stock rule: for products flagged ReorderWhenLow, the
                                    ' cell turns red when free stock is at or below the minimum.
                                    ' Example: level 10, allocated 4, minimum 6 gives 6 <= 6, so
                                    ' red; with 3 allocated, free stock is 7 and the cell keeps
                                    ' its colour.
                                    If item.ReorderWhenLow Then
                                        If item.StockLevel - allocated <= item.MinStockLevel Then
                                            l.ForeColor = Color.Red
                                        End If
                                    End If
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    ' This runs after the red test, so a discontinued product's
                                    ' cell ends up grey even when stock is low. Moving it above
                                    ' the test would let red win.
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "WebInfoPresent"
                                If firstSet Then
                                    If item.WebInfoPresent Then
                                        lvi.Text = "Yes"
                                    Else
                                        lvi.Text = ""
                                    End If
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    ' A false flag still adds a subitem, created empty, so that
                                    ' later cells stay under their own headers.
                                    If item.WebInfoPresent Then
                                        l = lvi.SubItems.Add("Yes")
                                    Else
                                        l = New System.Windows.Forms.ListViewItem.ListViewSubItem
                                        lvi.SubItems.Add(l)
                                    End If
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor

                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "LastPricedDate"
                                If firstSet Then
                                    ' The {0:d} format gives the current culture's short date. A
                                    ' Nothing date is boxed as null and formats as an empty
                                    ' string.
                                    lvi.Text = String.Format("{0:d}", item.PriceChangeDate)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l = lvi.SubItems.Add(String.Format("{0:d}", item.PriceChangeDate))
                                    If item.PriceChangeDate IsNot Nothing Then
                                        ' The cell turns red when the price change is more than
                                        ' one month before the current time. AddMonths keeps the
                                        ' day of month, so a price set on the 15th turns red once
                                        ' the 15th of the following month has passed.
                                        If item.PriceChangeDate.Value.AddMonths(1) < Now() Then
                                            l.ForeColor = Color.Red
                                        End If
                                    End If
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "LastStockCheckDate"
                                If firstSet Then
                                    lvi.Text = String.Format("{0:d}", item.LastStockCheck)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l = lvi.SubItems.Add(String.Format("{0:d}", item.LastStockCheck))
                                    ' The same one-month staleness rule as the price date applies
                                    ' to the last stock check. With no date recorded, the cell
                                    ' gets no colouring.
                                    If item.LastStockCheck IsNot Nothing Then
                                        If item.LastStockCheck.Value.AddMonths(1) < Now() Then
                                            l.ForeColor = Color.Red
                                        End If
                                    End If
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "IsPublished"
                                ' The published flag is read back from the ProductInfo in the Tag
                                ' rather than from the row data. Unlike WebInfoPresent and
                                ' ReorderWhenLow, a false value shows No instead of an empty cell.
                                Dim isPublished As Boolean = DirectCast(lvi.Tag, ProductInfo).Published
                                If firstSet Then
                                    If isPublished Then
                                        lvi.Text = "Yes"
                                    Else
                                        lvi.Text = "No"
                                    End If
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    If isPublished Then
                                        l = lvi.SubItems.Add("Yes")
                                    Else
                                        l = New System.Windows.Forms.ListViewItem.ListViewSubItem
                                        l.Text = "No"
                                        lvi.SubItems.Add(l)
                                    End If
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "AllocFreeStock"
                                ' The allocated/free cell exists only when stock control is
                                ' active, meaning the mode is neither ImportOnly nor Disabled.
                                If Not StockControlMode = cpc.StockControlModes.ImportOnly And Not StockControlMode = cpc.StockControlModes.Disabled Then
                                    Dim alloc As Integer = 0
                                    ' Any exception while reading Allocated is swallowed and
                                    ' treated as nothing allocated, so this column still renders.
                                    ' The StockLevel column reads the same property without such a
                                    ' guard.
                                    Try
                                        alloc = item.Allocated
                                    Catch
                                        alloc = 0
                                    End Try
                                    If firstSet Then
                                        ' The text is allocated/free: stock 10 with 3 allocated
                                        ' shows 3/7. Free stock goes negative when more is
                                        ' allocated than held, so 12 allocated against 10 shows
                                        ' 12/-2.
                                        lvi.Text = CStr(alloc) & "/" & (item.StockLevel - alloc)
                                        lvi.Name = itemx.Name
                                    Else
                                        Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                                lvi.SubItems.Add(CStr(alloc) & "/" & (item.StockLevel - alloc))
                                        ' The same low-stock rule as the StockLevel column applies
                                        ' here, using the guarded allocation value.
                                        If item.ReorderWhenLow Then
                                            If item.StockLevel - alloc <= item.MinStockLevel Then
                                                l.ForeColor = Color.Red
                                            End If
                                        End If
                                        l.Name = itemx.Name
                                        l.BackColor = lvi.BackColor
                                        If item.Discontinued Then
                                            l.ForeColor = lvi.ForeColor
                                            l.Font = lvi.Font
                                        End If
                                    End If
                                End If

                            Case "Category"
                                If firstSet Then
                                    lvi.Text = item.Category
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem = _
                                            lvi.SubItems.Add(item.Category)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "ManuSKU"
                                If firstSet Then
                                    lvi.Text = item.ManufacturerStockCode
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.ManufacturerStockCode)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If
                                End If

                            Case "CostPrice"
                                If firstSet Then
                                    lvi.Text = Format(item.CostPrice, "0.00")
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(Format(item.CostPrice, "0.00"))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "Comments"
                                If firstSet Then
                                    lvi.Text = item.Comments
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.Comments)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "MinStock"
                                If firstSet Then
                                    lvi.Text = CStr(item.MinStockLevel.Value)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(CStr(item.MinStockLevel.Value))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "SupplierSKU" 'primary supplier (not necessarily the reorder supplier)
                                If firstSet Then
                                    lvi.Text = item.SupplierStockCode
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.SupplierStockCode)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "EAN"
                                If firstSet Then
                                    lvi.Text = item.EANCode
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.EANCode)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "RetailMargin"
                                If firstSet Then
                                    ' Margins are shown as their plain numeric value, without the
                                    ' two-decimal formatting used for prices.
                                    lvi.Text = CStr(item.RetailMargin.Value)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(CStr(item.RetailMargin.Value))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "TradeMargin"
                                If firstSet Then
                                    lvi.Text = CStr(item.TradeMargin.Value)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(CStr(item.TradeMargin.Value))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "ReorderWhenLow"
                                If firstSet Then
                                    If item.ReorderWhenLow Then
                                        lvi.Text = "Yes"
                                    Else
                                        lvi.Text = ""
                                    End If
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    If item.ReorderWhenLow Then
                                        l = lvi.SubItems.Add("Yes")
                                    Else
                                        l = New System.Windows.Forms.ListViewItem.ListViewSubItem
                                        lvi.SubItems.Add(l)
                                    End If
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "ReorderQty"
                                If firstSet Then
                                    lvi.Text = CStr(item.OrderAmount.Value)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(CStr(item.OrderAmount.Value))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "LoyaltyPoints"
                                If firstSet Then
                                    lvi.Text = CStr(item.LoyaltyPoints)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(CStr(item.LoyaltyPoints))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "ShippingWeight"
                                If firstSet Then
                                    lvi.Text = CStr(item.Weight.Value)
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    ' The subitem falls back to 0 when Weight is Nothing.
                                    l = lvi.SubItems.Add(CStr(If(item.Weight, 0.0)))
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "Location"
                                If firstSet Then
                                    lvi.Text = item.Location
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.Location)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "ConditionName"
                                If firstSet Then
                                    lvi.Text = item.ConditionName
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.ConditionName)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "ConditionDescription"
                                If firstSet Then
                                    lvi.Text = item.ConditionDescription
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.ConditionDescription)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case "Tags"
                                If firstSet Then
                                    lvi.Text = item.Tags
                                    lvi.Name = itemx.Name
                                Else
                                    Dim l As System.Windows.Forms.ListViewItem.ListViewSubItem
                                    l = lvi.SubItems.Add(item.Tags)
                                    l.Name = itemx.Name
                                    l.BackColor = lvi.BackColor
                                    If item.Discontinued Then
                                        l.ForeColor = lvi.ForeColor
                                        l.Font = lvi.Font
                                    End If

                                End If

                            Case Else
                                ' An unrecognised visible column shows this message box once for
                                ' each row built in this pass, and the row gets no cell for it.
                                MessageBox.Show("Column not handled: " & itemx.Name)
                        End Select
                        ' firstSet is cleared after each visible column, whether or not a cell was
                        ' written, so only the first visible column can take the item Text.
                        If firstSet Then firstSet = False
                    End If

                Next

                ' Stripes follow the absolute row index rather than the position within the
                ' fetched block, so the pattern stays consistent however the list is scrolled: row
                ' 40 gets the stripe colour and row 41 gets white. Every subitem is set as well
                ' because UseItemStyleForSubItems is off, and this replaces the back colours
                ' copied earlier.
                If i1 Mod 2 = 0 Then
                    lvi.BackColor = System.Drawing.Color.FromArgb(255, 249, 189)
                    For Each l As System.Windows.Forms.ListViewItem.ListViewSubItem In lvi.SubItems
                        l.BackColor = System.Drawing.Color.FromArgb(255, 249, 189)
                    Next
                Else
                    lvi.BackColor = System.Drawing.Color.White
                    For Each l As System.Windows.Forms.ListViewItem.ListViewSubItem In lvi.SubItems
                        l.BackColor = System.Drawing.Color.White
                    Next
                End If
                ' The item is stored under its absolute index, so a later request covering this
                ' index is answered from the cache without a fetch.
                ListviewCache.Add(i1, lvi)
                i1 += 1

            Next

            ' Raising Width and lowering it again leaves the form the same size, while still
            ' passing through two size changes and the form's resize handling.
            Width += 1
            Width -= 1

            ' In virtual mode Items.Count reports the VirtualListSize. The status bar therefore
            ' shows the total number of rows in the list, not how many have been cached.
            StatusBar1.Panels(0).Text = "Showing " & CStr(ListView1.Items.Count) & " records"

        Catch ex As Exception
            ' Items added to the cache before the failure stay there. If any index in the range is
            ' still missing, a later request for it fetches the block again.
            MessageBox.Show("Could not build list of products - " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
