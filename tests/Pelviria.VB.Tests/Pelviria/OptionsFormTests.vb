Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports Pelviria

''' <summary>
''' Tools > Options shows every page of settings the older options form (frmOptions) shows, and the grids its loaders
''' fill by column index have their columns, and no two controls of a page or panel stand at one place.
''' </summary>
Public Class OptionsFormTests

    <Fact>
    Public Sub OptionsFormPlacesEveryPageAndGrid()
        Using options As OptionsForm = MadeOptionsForm()
            Dim Find = Function(name As String) options.Controls.Find(name, True).Single()
            Dim tcMain = CType(Find("tcMain"), TabControl)

            Assert.Equal({"tpCustomers", "tpFinance", "tpQuotesInvoices", "tpEPOS", "tpProducts", "tpPurchasing", "tpGeneral"}, tcMain.TabPages.Cast(Of TabPage)().Select(Function(page) page.Name))
            Assert.Equal({"tpEPOSOptionsReceiptPrinter", "tpEPOSOptionsPoleDisplay", "tpPOSAdvanced"}, CType(Find("tcEPOSOptions"), TabControl).TabPages.Cast(Of TabPage)().Select(Function(page) page.Name))
            Assert.Contains("tpProductInfo", CType(Find("tcProducts"), TabControl).TabPages.Cast(Of TabPage)().Select(Function(page) page.Name))
            Assert.Same(Find("tpCreditControl").Parent, Find("tcFinance"))
            Assert.Same(Find("cbShowSerialNumberColumn").Parent, Find("tpOrdersQuotesAdvanced"))

            For Each grid In {({"dgvOrderStatuses", "StatusIdDataGridViewTextBoxColumn", "OrderStatusDataGridViewTextBoxColumn", "ddlOrderStatusTypes", "dgvOrderStatusSystem", "dgvOrderStatusDefaultType"}),
                              ({"dgvOrderTypes", "OrderTypeIdDataGridViewTextBoxColumn", "DescriptionDataGridViewTextBoxColumn2"}),
                              ({"dgvDefaultMargins", "Description", "TradeMargin", "RetailMargin", "TradeMarkup", "RetailMarkup", "CategoryOptionsId", "IsSubcategory", "OriginalCategoryId", "ParentCategoryId"})}
                Assert.Equal(grid.Skip(1), CType(Find(grid(0)), DataGridView).Columns.Cast(Of DataGridViewColumn)().Select(Function(column) column.Name))
            Next

            ' No two of a page's or panel's own controls stand at the same place (a TabPage is a Panel).
            Dim Nested As Func(Of Control, IEnumerable(Of Control)) = Nothing
            Nested = Function(parent) parent.Controls.Cast(Of Control)().SelectMany(Function(child) Nested(child).Concat({child}))
            Assert.Empty(From panel In Nested(options).OfType(Of Panel)()
                         From place In panel.Controls.Cast(Of Control)().GroupBy(Function(child) child.Location) Where place.Count() > 1
                         Select $"{panel.Name} {place.Key}: {String.Join(", ", place.Select(Function(child) $"{child.GetType().Name} {child.Name}"))}")
        End Using
    End Sub

    <Theory>
    <InlineData("txtSMTPPort", "HasSMTPDataChanged")>
    <InlineData("txtProductInfoHeight", "HasProductDataChanged")>
    Public Sub ClearedNumberBoxReadsAsChanged(box As String, check As String)
        ' Cancel checks for changes before any validation, so a cleared number box is a change to report, not an
        ' invalid cast.
        Using options As OptionsForm = MadeOptionsForm()
            options.Controls.Find(box, True).Single().Text = ""
            Assert.True(CBool(GetType(OptionsForm).GetMethod(check, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(options, Nothing)))
        End Using
    End Sub

    <Fact>
    Public Sub FormerDefaultOrderStatusCanBeEditedAgain()
        ' A stored status of the user's own (not System) that was the default and read-only is editable once the
        ' default has moved away from it and the row is painted again.
        Using options As OptionsForm = MadeOptionsForm(), canvas As New Drawing.Bitmap(1, 1), g = Drawing.Graphics.FromImage(canvas)
            GetType(OptionsForm).GetField("OrderStatuses", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(options,
                New List(Of IXTETOR.db.OrderStatus) From {New IXTETOR.db.OrderStatus With {.OrderStatusId = 2, .Description = "Mine"}})
            Dim grid = CType(options.Controls.Find("dgvOrderStatuses", True).Single(), DataGridView)
            grid.Rows.Add(2, "Mine")
            grid.Rows(0).ReadOnly = True
            GetType(OptionsForm).GetMethod("dgvOrderStatuses_RowPostPaint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(options,
                {grid, New DataGridViewRowPostPaintEventArgs(grid, g, Drawing.Rectangle.Empty, Drawing.Rectangle.Empty, 0, DataGridViewElementStates.None, "", grid.DefaultCellStyle, False, False)})
            Assert.False(grid.Rows(0).ReadOnly)
        End Using
    End Sub

    ''' <summary>
    ''' OptionsForm's constructor handles the DpiChanged event, which Mono lacks: the form is made with Form's own
    ''' constructor and laid out by the designer's InitializeComponent, as its constructor does.
    ''' </summary>
    Private Shared Function MadeOptionsForm() As OptionsForm
        Dim made = CType(FormatterServices.GetUninitializedObject(GetType(OptionsForm)), OptionsForm)
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(made, Nothing)
        GetType(OptionsForm).GetMethod("InitializeComponent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(made, Nothing)
        Return made
    End Function

End Class
