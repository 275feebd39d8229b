Imports IXTETOR

''' <summary>
''' The till's discount button (F6) reprices the selected line to a price including VAT; the line
''' keeps an ex-VAT unit price, and the order totals it back. The price typed must be the price the
''' order charges, also where the ex-VAT figure ends in half a penny and on a refund line.
''' </summary>
Public Class PosRepricingTests

    Private Shared Function Charged(sellPrice As Decimal, quantity As Decimal, mode As Config.Finance.TaxcalculationModes) As Decimal
        Dim unitPrice As Decimal = Maths.AdjustIncTaxPriceToAvoidRoundingWhenRepricingPosLineItem(sellPrice, 5D, 20D)
        Return Orders.TotaliseGrossPriceSingleLine(mode, unitPrice, quantity, 20D, 1)
    End Function

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub RepricedLineChargesThePriceTyped(mode As Integer)
        Dim taxMode = CType(mode, Config.Finance.TaxcalculationModes)
        ' 9.99 and 2.97 are 8.325 and 2.475 before VAT: rounded half up they would charge 10.00 and 2.98.
        Assert.Equal(9.99D, Charged(9.99D, 1, taxMode))
        Assert.Equal(8.91D, Charged(2.97D, 3, taxMode))
        Assert.Equal(12D, Charged(12D, 1, taxMode))
        Assert.Equal(-9.99D, Charged(-9.99D, 1, taxMode))
    End Sub

End Class
