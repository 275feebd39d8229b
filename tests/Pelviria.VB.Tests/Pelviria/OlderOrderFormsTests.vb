Imports System.Reflection
Imports System.Runtime.Serialization
Imports IXTETOR

''' <summary>
''' The older purchase screen (frmPurchase) checks its own lines table before a purchase goes on order: one SKU on two
''' live lines at two prices is mispriced. The form is made without its constructor, which lays out controls.
''' </summary>
Public Class OlderOrderFormsTests

    <Fact>
    Public Sub PurchaseLinesOfOneSkuAtTwoPricesAreMispriced()
        Dim form As Object = FormatterServices.GetUninitializedObject(GetType(Global.Pelviria.frmPurchase))
        Dim lines As New Purchases.PurchaseDetailsDataTable()
        AddLine(lines, 1, "A", 2.5)
        AddLine(lines, 2, "B", 3)
        lines.AcceptChanges()
        ' A line added since the purchase was loaded has no id yet and counts as a line of its own.
        Dim added As Purchases.PurchaseDetailDataRow = AddLine(lines, Nothing, "C", 2.5)
        GetType(Global.Pelviria.frmPurchase).GetField("dtPurchaseDetails", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, lines)
        Dim check As MethodInfo = GetType(Global.Pelviria.frmPurchase).GetMethod("PurchaseHasMispricedSkuDupes", BindingFlags.NonPublic Or BindingFlags.Instance)

        Assert.False(CBool(check.Invoke(form, Nothing)))
        added.OurSku = "A"
        Assert.False(CBool(check.Invoke(form, Nothing)))
        added.PriceEach = 2.75
        Assert.True(CBool(check.Invoke(form, Nothing)))
        ' A deleted line no longer counts.
        lines.AcceptChanges()
        added.Delete()
        Assert.False(CBool(check.Invoke(form, Nothing)))
    End Sub

    Private Shared Function AddLine(lines As Purchases.PurchaseDetailsDataTable, id As Integer?, sku As String, price As Double) As Purchases.PurchaseDetailDataRow
        Dim row As Purchases.PurchaseDetailDataRow = lines.GetNewRow()
        If id.HasValue Then row.PurchaseDetailsId = id.Value
        row.OurSku = sku
        row.PriceEach = price
        lines.Add(row)
        Return row
    End Function

End Class
