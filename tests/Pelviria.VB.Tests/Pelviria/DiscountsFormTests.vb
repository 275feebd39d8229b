Imports System.Windows.Forms
Imports Pelviria.POS

''' <summary>
''' The till's discounts dialogs take OK only on amounts they can read.
''' </summary>
Public Class DiscountsFormTests

    <Fact>
    Public Sub OkWithAnEmptyOrderDiscountKeepsTheDialogOpen()
        ' The preset of 5 lets the test check that the refused OK left the property unchanged, not
        ' just that the dialog stayed open.
        Using form As New DiscountsForm With {.OrderFixedDiscount = 5D}
            ' Show creates the control handles. PerformClick raises Click only when the button can
            ' be selected, which needs it visible and enabled.
            form.Show()
            form.Controls.Find("txtOrderFixedDiscount", True).Single().Text = ""
            CType(form.Controls.Find("btnOk", True).Single(), Button).PerformClick()
            Assert.NotEqual(DialogResult.OK, form.DialogResult)
            Assert.Equal(5D, form.OrderFixedDiscount)
        End Using
    End Sub

    ''' <summary>
    ''' The POS DiscountsForm and the main frmDiscounts run the same check, each created by type
    ''' through Activator.
    ''' </summary>
    <Theory>
    <InlineData(GetType(DiscountsForm))>
    <InlineData(GetType(Global.Pelviria.frmDiscounts))>
    Public Sub EmptyingTheSaleTotalKeepsThePriceAndHoldsOk(formType As Type)
        Using form = CType(Activator.CreateInstance(formType), Form)
            form.Show()
            Dim Find = Function(name As String) form.Controls.Find(name, True).Single()
            Find("txtItemPrice").Text = "12.50"
            ' The sale total is made the active control first, as when the user is editing it,
            ' before its text is emptied.
            form.ActiveControl = Find("txtSaleTotal")
            Find("txtSaleTotal").Text = ""
            Assert.Equal({"12.50", ""}, {Find("txtItemPrice").Text, Find("txtSaleTotal").Text})
            Assert.False(Find("btnOk").Enabled)
        End Using
    End Sub

End Class
