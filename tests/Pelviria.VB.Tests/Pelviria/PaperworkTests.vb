Imports System.Data
Imports IXTETOR

''' <summary>
''' The print menus read the rows that IXTETOR's menu list gives; the POS and the paperwork printer read report types by
''' number.
''' </summary>
Public Class PaperworkTests

    <Fact>
    Public Sub PrintMenuRowsCarryTheInvoiceFlagAndAnEmptyArg()
        Dim rows As New List(Of Paperwork.Menus.ReportsPrintMenu) From {
            New Paperwork.Menus.ReportsPrintMenu With {.ReportId = 1, .ReportDescription = "Invoice", .IsInvoice = True},
            New Paperwork.Menus.ReportsPrintMenu With {.ReportId = 2, .ReportDescription = "Job card"}}
        Dim dt As DataTable = Helpers.ToDataTable(rows)

        ' As Globals.PopulateMenu (whose ToDataTable makes the same columns) and OrderForm's print handler read them: the flag, and Arg empty until a plan sets it.
        Assert.True(CBool(dt.Rows(0)("IsInvoice")))
        Assert.False(CBool(dt.Rows(1)("IsInvoice")))
        Assert.Equal(DBNull.Value, dt.Rows(0)("Arg"))
        Dim planRow As DataRow = dt.NewRow()
        planRow.ItemArray = CType(dt.Rows(0).ItemArray.Clone(), Object())
        planRow("Arg") = 7
        Assert.Equal(7, CInt(planRow("Arg")))
    End Sub

    <Fact>
    Public Sub ReportTypeNumbersAreTheOnesTheCallersUse()
        ' frmPOSPrint prints type 3 as the order's invoice, keyed by the order number.
        Assert.Equal(Paperwork.ReportTypes.Order, CType(3, Paperwork.ReportTypes))
        ' PrintReport's cases each read their own type's cache.
        Assert.Equal(Paperwork.ReportTypes.Order, Paperwork.ReportTypes.CreditNote)
        Assert.Equal(Paperwork.ReportTypes.Product, Paperwork.ReportTypes.CustomerStatement)
        Assert.Equal(Paperwork.ReportTypes.Purchase, Paperwork.ReportTypes.PurchaseOrder)
        Assert.Equal(Paperwork.ReportTypes.Customer, Paperwork.ReportTypes.Invoice)
        Assert.Equal(4, {Paperwork.ReportTypes.CreditNote, Paperwork.ReportTypes.CustomerStatement,
                         Paperwork.ReportTypes.PurchaseOrder, Paperwork.ReportTypes.Invoice}.Distinct().Count())
    End Sub

End Class
