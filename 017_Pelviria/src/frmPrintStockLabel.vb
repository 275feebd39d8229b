''' <summary>
''' Prints labels for one item, so Sku must be set before Load, which fills DsItem1 from it and
''' selects the configured printer. The print button sets the copy count from nudCopies, prints,
''' then closes the form even if printing fails. Each page draws the first ITEMS row: the
''' description, with optional manufacturer prefix, wrapped word by word in a 74-wide area until
''' five line breaks, throwing if one word is wider; the EAN code, or else the Sku, between
''' asterisks in the barcode font; and company name, price and Sku right-aligned to x 184. Price is
''' cost / (100 − margin) × 100 × (1 + tax / 100), so cost 60, margin 40 and tax 20 give 120.
''' </summary>
Public Class frmPrintStockLabel
    Inherits System.Windows.Forms.Form
    Public Sku As Integer                                       ' Assign a value to this variable when creating an instance of the form


    Private ReadOnly RightMargin As Integer = 184
    Private ReadOnly TopMargin As Integer = 14
    Private ReadOnly TextArea As New Rectangle(10, 70, 74, 0)

    Private Sub frmPrintStockLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim StockLayer As New AquilaBusinessLogicV3.Stock

        StockLayer.GetItemBySku(Sku, DsItem1)
        StockLayer.Dispose()

        ' == Set printer ==

        PrintDocument1.PrinterSettings.PrinterName = Globals.Cfg.LabelPrinterName

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Try
            With PrintDocument1.PrinterSettings
                .Copies = Convert.ToInt16(nudCopies.Value)
            End With
            PrintDocument1.Print()
        Catch Ex As Exception
            MessageBox.Show("Could not print labels" & vbCrLf & vbCrLf & Ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Close()

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim g As Graphics = e.Graphics
        g.Clear(Color.White)

        Dim StockRow As AquilaBusinessLogicV3.dsItem.ITEMSRow = DirectCast(DsItem1.ITEMS.Rows(0), AquilaBusinessLogicV3.dsItem.ITEMSRow)
        Dim BarCodeFont, CompanyNameFont, StockDescriptionFont, BarCodeCaptionFont, PriceFont As Font
        Dim s As String

        ' === Write description === 

        StockDescriptionFont = New Font("Arial", 6.5)

        Dim ManufacturerLayer As New AquilaBusinessLogicV3.Manufacturers
        s = ManufacturerLayer.GetManufacturerName(StockRow.MAUN_ID)
        ManufacturerLayer.Dispose()

        If Globals.Cfg.LabelPrinterShowManufacturer Then s &= " " & StockRow.DESCRIPTION Else s = StockRow.DESCRIPTION
        Dim ShortMessage() As String = Split(s, " ")

        Dim CurX As Integer = TextArea.Left
        Dim CurY As Integer = TextArea.Top
        Dim LineHeight As Integer = CInt(g.MeasureString("Test", StockDescriptionFont).Height)
        Dim LineCount As Integer = 0
        Dim WordWidth As Integer

        For counter As Integer = 0 To UBound(ShortMessage)

            WordWidth = CInt(g.MeasureString(ShortMessage(counter) & " ", StockDescriptionFont).Width)

            If WordWidth > TextArea.Width Then
                StockDescriptionFont.Dispose()
                Throw New Exception("A word in the product description ('" & ShortMessage(counter) & "') is wider than the text area" & vbCrLf & vbCrLf & "Either abbreviate the word, or separate words with spaces.")
            End If

            g.DrawString(ShortMessage(counter), StockDescriptionFont, Brushes.Black, CurX, CurY + TopMargin)

            If CurX + WordWidth > TextArea.Right Then
                CurX = 10
                CurY += LineHeight + 1
                LineCount += 1
            Else
                CurX += WordWidth
            End If
            If LineCount = 5 Then Exit For
        Next

        ' === Write barcode ===

        Dim BarCodeFontName As String = Globals.Cfg.LabelPrinterBarcodeFontName

        If StockRow.EAN_CODE.Trim IsNot String.Empty Then
            BarCodeFont = New Font(BarCodeFontName, 14)
            g.DrawString("*" & StockRow.EAN_CODE & "*", BarCodeFont, Brushes.Black, 10, 80 + TopMargin)
        Else
            BarCodeFont = New Font(BarCodeFontName, 18)
            g.DrawString("*" & Sku & "*", BarCodeFont, Brushes.Black, 10, 80 + TopMargin)
        End If

        ' === Write company name ===

        CompanyNameFont = New Font("Arial", 10, FontStyle.Bold)
        Dim x As Integer = CInt(RightMargin - g.MeasureString(Globals.Cfg.LabelPrinterCompanyName, CompanyNameFont).Width)
        g.DrawString(Globals.Cfg.LabelPrinterCompanyName, CompanyNameFont, Brushes.Black, x, 15 + TopMargin)

        ' === Write price ===

        PriceFont = New Font("Arial", 14, FontStyle.Bold)
        Dim TaxLayer As New AquilaBusinessLogicV3.Tax
        Dim PriceStr As String = String.Format("{0:c}", String.Format("{0:c}", Convert.ToDouble(StockRow.COST_PRICE) / (100 - StockRow.Retail_Margin) * 100 * (1 + (Convert.ToDouble(TaxLayer.GetTaxRate(StockRow.TaxId)) / 100))))
        x = CInt(RightMargin - g.MeasureString(PriceStr, PriceFont).Width)
        g.DrawString(PriceStr, PriceFont, Brushes.Black, x, 35 + TopMargin)
        BarCodeCaptionFont = New Font("Arial", 8)
        x = CInt(RightMargin - g.MeasureString("Inc. VAT", BarCodeCaptionFont).Width)
        g.DrawString("Inc. VAT", BarCodeCaptionFont, Brushes.Black, x, 60 + TopMargin)

        ' === Write SKU ===

        Dim SkuFont As New Font("Arial", 6)
        Dim SkuCaption As String = "SKU " & Sku
        Dim SkuCaptionWidth As Single = RightMargin - g.MeasureString(SkuCaption, SkuFont).Width
        g.DrawString(SkuCaption, SkuFont, Brushes.Black, CInt(SkuCaptionWidth), 90 + TopMargin)

        ' === Clean up ===

        StockDescriptionFont.Dispose()
        StockDescriptionFont = Nothing
        BarCodeFont.Dispose()
        BarCodeFont = Nothing
        CompanyNameFont.Dispose()
        CompanyNameFont = Nothing
        PriceFont.Dispose()
        PriceFont = Nothing
        BarCodeCaptionFont.Dispose()
        BarCodeCaptionFont = Nothing
        SkuFont.Dispose()
        SkuFont = Nothing
        g.Dispose()
        g = Nothing

    End Sub

End Class
