Imports System.Windows.Forms
Imports Pelviria.POS

''' <summary>
''' The till's discounts dialog takes OK only on amounts it can read.
''' </summary>
Public Class DiscountsFormTests

    <Fact>
    Public Sub OkWithAnEmptyOrderDiscountKeepsTheDialogOpen()
        Using form As New DiscountsForm With {.OrderFixedDiscount = 5D}
            form.Show()
            form.Controls.Find("txtOrderFixedDiscount", True).Single().Text = ""
            CType(form.Controls.Find("btnOk", True).Single(), Button).PerformClick()
            Assert.NotEqual(DialogResult.OK, form.DialogResult)
            Assert.Equal(5D, form.OrderFixedDiscount)
        End Using
    End Sub

End Class
