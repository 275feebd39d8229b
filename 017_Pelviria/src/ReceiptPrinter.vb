' Builds the text of a till receipt from order totals, line items and configuration, then sends it
' as raw text to an ESC/POS receipt printer or shows it in a print form. Callers set the public
' fields, add items with AddLineItem, and call Print. Print renders once through
' RenderReceiptText, which appends the header, body, tax summary, payment summary, card copy and
' footer onto the shared ReceiptText field in that order. In ESC/POS mode a bitmap logo can be
' turned into 24-dot column graphics and sent first, and the configured post-print code is sent
' after the text. Shared helpers turn comma-separated numeric character codes from configuration
' into control strings for the cash drawer and the post-print code.
Imports System.Runtime.InteropServices
Imports IXTETOR

Public Class ReceiptPrinter

    ''' <summary>
    ''' Holds LineItem objects in the order they were added. It stays Nothing until the first
    ''' AddLineItem call, and RenderReceiptBody loops over it with no null check, so a standard
    ''' receipt needs at least one item.
    ''' </summary>
    Private LineItems As ArrayList = Nothing
    Public ReceiptType As ReceiptTypes = ReceiptTypes.rtUnknown
    Public OrderNo As Integer = 0
    Public Deposit As Decimal = 0D
    Public Total As Decimal = 0D
    Public Discount As Decimal = 0D
    Public PointsEarned As Integer = 0
    ''' <summary>
    ''' When this is Nothing the tender lines are left out of the payment summary, but points earned
    ''' can still print.
    ''' </summary>
    Public PaymentSummary As PaymentTypes = Nothing
    Public CardReceiptCustomerCopyText As String = String.Empty
    Public CardReceiptMerchantCopyText As String = String.Empty
    ''' <summary>
    ''' Rendered output and cache in one field. Print renders only while it is empty, and every
    ''' standard section appends to it. To get fresh text after changing fields, clear it before
    ''' calling Print or RenderReceiptText again; otherwise sections repeat or old text is printed.
    ''' </summary>
    Public ReceiptText As String = String.Empty
    ''' <summary>
    ''' Characters per printed line, read once from configuration. Most widths come from it: for
    ''' example 40 gives a 30-character description column and a 10-character price column.
    ''' </summary>
    Private ColumnWidth As Integer = 0
    Private ESCPOSMode As Boolean = True
    Private VatRegistered As Boolean = False
    ''' <summary>
    ''' Text placed before every amount. In ESC/POS mode it is built from configured character
    ''' codes; otherwise it is the regional currency symbol.
    ''' </summary>
    Private CurrencyString As String = String.Empty
    ''' <summary>
    ''' Width of the right-aligned money column. Amounts are left-padded to it but never cut, so a
    ''' longer amount pushes its line past ColumnWidth.
    ''' </summary>
    Private Const RCPT_RIGHT_COL_WIDTH As Integer = 10
    ''' <summary>
    ''' Width of the "(n)" quantity column, used only when items are summarised one row per item.
    ''' </summary>
    Private Const RCPT_QTY_WIDTH As Integer = 5

    Public Sub New()
        ' Width and mode are read only here, so later configuration changes do not alter this
        ' instance's layout. Other settings are read again at render time.
        ColumnWidth = IXTETOR.Config.EPOS.ReceiptColWidth
        ESCPOSMode = IXTETOR.Config.EPOS.ReceiptPrinterESCPOS
        VatRegistered = IXTETOR.Config.Finance.IsVATRegistered
        If ESCPOSMode = True Then
            CurrencyString = String.Empty
            ' Each comma-separated entry goes through Chr, so the setting must hold numeric
            ' character codes. A non-numeric entry makes the conversion throw from the
            ' constructor.
            For Each CharCode As String In IXTETOR.Config.EPOS.ReceiptCurrencyChar.Split(",")
                CurrencyString &= Chr(CharCode)
            Next
        Else
            CurrencyString = IXTETOR.Config.Finance.RegionCurrencySymbol
        End If
    End Sub

    ''' <summary>
    ''' One sold product. Its prices are totals for the whole quantity, and the body divides by
    ''' Quantity when it prints one row per unit.
    ''' </summary>
    Public Class LineItem

        Public Sku As String = String.Empty
        Public Description As String = String.Empty
        Public Quantity As Integer = 0
        Public TotalPriceExTax As Decimal = 0D
        Public TotalPriceIncTax As Decimal = 0D
        Public TaxRate As Single = 0
        Public TaxCode As String = String.Empty
        Public TaxId As Integer = 0

        Public Sub New(ByVal Sku As String, ByVal Description As String, ByVal Quantity As Integer, ByVal TotalPriceExTax As Decimal, ByVal TotalPriceIncTax As Decimal, ByVal TaxRate As Single, ByVal TaxCode As String, ByVal TaxId As Integer)

            Me.Sku = Sku
            Me.Description = Description
            Me.Quantity = Quantity
            Me.TotalPriceExTax = TotalPriceExTax
            Me.TotalPriceIncTax = TotalPriceIncTax
            Me.TaxRate = TaxRate
            Me.TaxCode = TaxCode
            Me.TaxId = TaxId
        End Sub

    End Class

    ''' <summary>
    ''' Running totals for one tax id, used only while RenderReceiptTaxSummary builds its rows.
    ''' </summary>
    Private Class VatSummary
        Public TaxCode As String
        Public TaxRate As Single
        Public TaxAmount As Decimal
        Public NetAmount As Decimal
        Public GrossAmount As Decimal
    End Class

    ''' <summary>
    ''' Creates the list on first use and appends items in call order, which is the order the body
    ''' prints them.
    ''' </summary>
    Public Sub AddLineItem(ByVal Sku As String, ByVal Description As String, ByVal Quantity As Integer, ByVal TotalPriceExTax As Decimal, ByVal TotalPriceIncTax As Decimal, ByVal TaxRate As Single, ByVal TaxCode As String, ByVal TaxId As Integer)
        If LineItems Is Nothing = True Then LineItems = New ArrayList
        LineItems.Add(New LineItem(Sku, Description, Quantity, TotalPriceExTax, TotalPriceIncTax, TaxRate, TaxCode, TaxId))
    End Sub

    ''' <summary>
    ''' Amounts tendered per method, plus change given. RenderReceiptPaymentSummary prints only the
    ''' non-zero ones.
    ''' </summary>
    Public Class PaymentTypes
        Public Cash As Decimal
        Public Cheque As Decimal
        Public Card As Decimal
        Public Other As Decimal
        Public Account As Decimal
        Public Change As Decimal

        Public Sub New(ByVal _cash As Decimal, ByVal _cheque As Decimal, ByVal _card As Decimal, _
                       ByVal _other As Decimal, ByVal _account As Decimal, ByVal _change As Decimal)
            Cash = _cash
            Cheque = _cheque
            Card = _card
            Other = _other
            Account = _account
            Change = _change
        End Sub
    End Class
    ''' <summary>
    ''' Chooses what RenderReceiptText builds. The default, rtUnknown, makes rendering throw, so a
    ''' type must be set before Print.
    ''' </summary>
    Public Enum ReceiptTypes
        rtUnknown
        rtStandard
        rtStandardWithCardReceiptCustomerCopy
        rtCardReceiptPlainText
    End Enum
    Public Enum ReceiptPaymentType
        rcptPaidInFull
        rcptDeposit
    End Enum

    ''' <summary>
    ''' Renders on first use. With PrintToMemoryOnly it stops there and leaves the result in
    ''' ReceiptText for the caller. In ESC/POS mode it sends the logo, then the text, then the
    ''' post-print code; card-only receipts never get the logo. WithPreview matters only on the form
    ''' path.
    ''' </summary>
    Public Sub Print(ByVal WithPreview As Boolean, ByVal PrintToMemoryOnly As Boolean)
        If String.IsNullOrEmpty(ReceiptText) Then RenderReceiptText()

        If Not PrintToMemoryOnly Then
            If ESCPOSMode = True Then
                If IXTETOR.Config.EPOS.ReceiptPrintLogo _
                    AndAlso ReceiptType <> ReceiptTypes.rtCardReceiptPlainText Then
                    PrintESCPOSLogo()
                End If
                RawPrinterHelper.SendStringToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, ReceiptText)
                ' Uses the overload that returns early on an empty code, so a printer with no
                ' post-print code configured still prints.
                ReceiptPrinter.SendPostPrintCode(IXTETOR.Config.EPOS.ReceiptPrinterPostPrintCode)
            Else
                ' Printers not in ESC/POS mode get the text through a modal form, and Print waits
                ' until the user closes it.
                Dim PrintDialog As New frmReceiptPrinter
                PrintDialog.PrintPreview = WithPreview
                PrintDialog.ReceiptText = ReceiptText
                If ReceiptType = ReceiptTypes.rtCardReceiptPlainText Then PrintDialog.SuppressLogo = True
                PrintDialog.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends a control string built from the configured codes to the receipt printer. It returns
    ''' quietly when no printer is present or ESC/POS mode is off. For example, " 1, 2," is trimmed
    ''' to "1, 2", split into "1" and " 2", and sent as the characters with codes 1 and 2.
    ''' </summary>
    Public Shared Sub OpenCashDrawer()
        Try
            If IXTETOR.Config.EPOS.ReceiptPrinterPresent = False Then Exit Sub
            If IXTETOR.Config.EPOS.ReceiptPrinterESCPOS = False Then Exit Sub

            Dim CodeString As String = String.Empty
            ' Trim removes stray leading and trailing commas and spaces, so a trailing comma does
            ' not produce an empty entry. Spaces between entries stay, and CInt accepts them.
            Dim CharCodes() As String = IXTETOR.Config.EPOS.TillOpenString.Trim(",", " ").Split(",")
            For Each i As String In CharCodes
                CodeString &= Chr(CInt(i))
            Next
            RawPrinterHelper.SendStringToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, CodeString)
        Catch ex As InvalidCastException
            'Just ignore, likely to caught by ESCPOS rather than numeric ascii codes
        Catch ex As Exception
            ' A non-numeric or empty entry raises InvalidCastException before anything is sent,
            ' and the Catch above drops it without a message. Any other exception is reported to
            ' the user here instead of being propagated.
            MessageBox.Show("Unable to open the cash draw, please make sure the printer is connected and installed correctly." & Chr(13) & Chr(10) & ex.Message, "Cash Draw")
        End Try
    End Sub

    ''' <summary>
    ''' Works like the parameterless overload but takes the code list from the caller. A Nothing
    ''' argument fails on Trim, and the general Catch turns that into the message box.
    ''' </summary>
    Public Shared Sub OpenCashDrawer(ByVal OpenTillCommand As String)
        Try
            If IXTETOR.Config.EPOS.ReceiptPrinterPresent = False Then Exit Sub
            If IXTETOR.Config.EPOS.ReceiptPrinterESCPOS = False Then Exit Sub

            Dim CodeString As String = String.Empty
            Dim CharCodes() As String = OpenTillCommand.Trim(",", " ").Split(",")
            For Each i As String In CharCodes
                CodeString &= Chr(CInt(i))
            Next
            RawPrinterHelper.SendStringToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, CodeString)
        Catch ex As InvalidCastException
            'Just ignore, likely to caught by ESCPOS rather than numeric ascii codes
        Catch ex As Exception
            MessageBox.Show("Unable to open the cash draw, please make sure the printer is connected and installed correctly." & Chr(13) & Chr(10) & ex.Message, "Cash Draw")
        End Try
    End Sub

    ' -------------------------------------------------------------------------
    'Sends the post print code (cut command) to the recepit printer
    '
    Public Shared Sub SendPostPrintCode()
        ' Unlike the cash drawer methods there is no Try, so a bad code or a failed send
        ' propagates to the caller. Unlike the overload it does not skip an empty setting, and an
        ' empty value gives one empty entry for CInt.
        If IXTETOR.Config.EPOS.ReceiptPrinterPresent = False Then Exit Sub
        If IXTETOR.Config.EPOS.ReceiptPrinterESCPOS = False Then Exit Sub

        Dim CodeString As String = String.Empty
        Dim CharCodes() As String = IXTETOR.Config.EPOS.ReceiptPrinterPostPrintCode.Trim(",", " ").Split(",")
        For Each i As String In CharCodes
            CodeString &= Chr(CInt(i))
        Next
        RawPrinterHelper.SendStringToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, CodeString)

    End Sub

    Public Shared Sub SendPostPrintCode(ByVal PostPrintCode As String)
        If IXTETOR.Config.EPOS.ReceiptPrinterPresent = False Then Exit Sub
        If IXTETOR.Config.EPOS.ReceiptPrinterESCPOS = False Then Exit Sub
        ' Print relies on this exit, because it always passes the configured code, which may be
        ' empty.
        If String.IsNullOrEmpty(PostPrintCode) Then Exit Sub

        Dim CodeString As String = String.Empty
        Dim CharCodes() As String = PostPrintCode.Trim(",", " ").Split(",")
        For Each i As String In CharCodes
            CodeString &= Chr(CInt(i))
        Next
        RawPrinterHelper.SendStringToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, CodeString)

    End Sub

    ''' <summary>
    ''' Sections are appended in a fixed order, so calling this twice on the same instance doubles a
    ''' standard receipt. The merchant copy branch assigns instead of appending.
    ''' </summary>
    Public Sub RenderReceiptText()
        Select Case ReceiptType
            Case ReceiptTypes.rtStandard, ReceiptTypes.rtStandardWithCardReceiptCustomerCopy
                RenderReceiptHeader()
                RenderReceiptBody()
                ' Checks the VAT setting again at render time instead of using the value stored by
                ' the constructor.
                If IXTETOR.Config.Finance.IsVATRegistered = True Then RenderReceiptTaxSummary()
                RenderReceiptPaymentSummary()
                If ReceiptType = ReceiptTypes.rtStandardWithCardReceiptCustomerCopy Then RenderReceiptCardCustomerCopy()
                RenderReceiptFooter()
            Case ReceiptTypes.rtCardReceiptPlainText
                ' Replaces ReceiptText with the supplied merchant text unchanged, so no header,
                ' footer, width or alignment rules apply to it.
                RenderReceiptCardMerchantCopy()
            Case Else
                Throw New Exception("RenderReceiptText: Unknown receipt type")
        End Select
    End Sub
    Private Sub RenderReceiptCardMerchantCopy()
        ReceiptText = CardReceiptMerchantCopyText
    End Sub
    Private Sub RenderReceiptCardCustomerCopy()
        ' A full-width rule separates the payment summary from the customer copy, which is
        ' appended exactly as supplied, before the footer.
        ReceiptText &= (GetReceiptLineString() & vbNewLine)
        ReceiptText &= (CardReceiptCustomerCopyText & vbNewLine)
    End Sub

    ''' <summary>
    ''' Writes a rule, up to six configured header lines (each skipped when empty), then a date,
    ''' operator and order reference block framed by rules.
    ''' </summary>
    Private Sub RenderReceiptHeader()
        Dim HeaderAlign As HorizontalAlignment = HorizontalAlignment.Left
        If IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignHeaderText = True Then HeaderAlign = HorizontalAlignment.Center

        ReceiptText &= (GetReceiptLineString() & vbNewLine)

        'header 1
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptHeader1 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptHeader1, HeaderAlign) & vbNewLine))

        'header 2
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptHeader2 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptHeader2, HeaderAlign) & vbNewLine))

        'header 3
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptHeader3 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptHeader3, HeaderAlign) & vbNewLine))

        'header 4
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptHeader4 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptHeader4, HeaderAlign) & vbNewLine))

        'header 5
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptHeader5 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptHeader5, HeaderAlign) & vbNewLine))

        'header 6
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptHeader6 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptHeader6, HeaderAlign) & vbNewLine))

        'Date
        ReceiptText &= (GetReceiptLineString() & vbNewLine)
        ' Date and time come from the clock when rendering happens, not from the order, so
        ' re-rendering later shows a different time.
        ReceiptText &= ("Date: " & Now().ToShortDateString & " " & Now().ToShortTimeString & vbNewLine)
        ' Needs Globals.gCurrentUser to be set when the receipt is rendered.
        ReceiptText &= ("Operator: " & Globals.gCurrentUser.PelviriaUsername & vbNewLine)
        ReceiptText &= ("Your Reference: " & CStr(OrderNo) & vbNewLine)
        ReceiptText &= (GetReceiptLineString() & vbNewLine)
    End Sub

    Private Sub RenderReceiptBody()
        Dim LineText As String = String.Empty
        Dim QtyText As String = String.Empty
        Dim PriceText As String = String.Empty

        ' In per-unit mode each item prints Quantity rows showing its unit price. For example,
        ' Quantity 3 with TotalPriceIncTax 10.00 gives three rows of 3.33, because the two-decimal
        ' format rounds 3.333. An item with Quantity 0 or less prints no rows and skips the
        ' division.
        If IXTETOR.Config.EPOS.ReceiptPrintIndividualLineItems Then
            For Each LineItem As LineItem In LineItems
                For i As Integer = 1 To LineItem.Quantity Step 1
                    LineText = LineItem.Description
                    If IXTETOR.Config.EPOS.ReceiptPrinterShowProductSku Then
                        LineText = LineItem.Sku & " " & LineText
                    End If
                    ' Cutting and then padding the text makes every price column start at the same
                    ' position: with width 40 the text becomes exactly 30 characters.
                    If LineText.Length > ColumnWidth - RCPT_RIGHT_COL_WIDTH Then LineText = LineText.Substring(0, (ColumnWidth - RCPT_RIGHT_COL_WIDTH))
                    LineText = LineText.PadRight(ColumnWidth - RCPT_RIGHT_COL_WIDTH)
                    ReceiptText &= LineText
                    'Price
                    PriceText = CurrencyString & (LineItem.TotalPriceIncTax / LineItem.Quantity).ToString("#,##0.00")
                    PriceText = PriceText.PadLeft(RCPT_RIGHT_COL_WIDTH)
                    ReceiptText &= (PriceText & vbNewLine)
                Next
            Next
        Else
            For Each LineItem As LineItem In LineItems
                LineText = LineItem.Description
                If IXTETOR.Config.EPOS.ReceiptPrinterShowProductSku Then
                    LineText = LineItem.Sku & " " & LineText
                End If
                If LineText IsNot Nothing Then
                    ' In summary mode the description column is ColumnWidth minus both right-hand
                    ' columns, for example 40 - 10 - 5 = 25. LineText is Nothing only when
                    ' Description is Nothing and SKUs are hidden; that row then has no description
                    ' column and begins with the quantity.
                    If LineText.Length > ColumnWidth - RCPT_RIGHT_COL_WIDTH - RCPT_QTY_WIDTH Then LineText = LineText.Substring(0, (ColumnWidth - RCPT_RIGHT_COL_WIDTH - RCPT_QTY_WIDTH))
                    LineText = LineText.PadRight(ColumnWidth - RCPT_RIGHT_COL_WIDTH - RCPT_QTY_WIDTH)
                    ReceiptText &= LineText
                End If
                'Qty
                QtyText = "(" & LineItem.Quantity & ")"
                ' Quantity 12 becomes "(12)" padded to " (12)". A three-digit quantity fills the
                ' five characters exactly, and a longer one pushes the price to the right.
                QtyText = QtyText.PadLeft(RCPT_QTY_WIDTH)
                ReceiptText &= QtyText
                'Price
                PriceText = CurrencyString & LineItem.TotalPriceIncTax.ToString("#,##0.00")
                PriceText = PriceText.PadLeft(RCPT_RIGHT_COL_WIDTH)
                ReceiptText &= PriceText
                ReceiptText &= (vbNewLine)
            Next
        End If

        ' A short rule, right-aligned over the price column, separates the items from the totals.
        LineText = "_________"
        LineText = LineText.PadLeft(ColumnWidth)
        ReceiptText &= (LineText)
        ReceiptText &= (vbNewLine)

        ' The discount prints with whatever sign the caller stored, and only when it is non-zero.
        If Me.Discount <> 0D Then
            LineText = "DISCOUNT"
            LineText = LineText.PadLeft(ColumnWidth - RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= LineText
            LineText = CurrencyString & Me.Discount.ToString("#,##0.00")
            LineText = LineText.PadLeft(RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= LineText
            ReceiptText &= (vbNewLine)
        End If

        ' The trailing spaces are part of the padded width, so the visible label ends a few
        ' characters before the price column starts.
        LineText = "TOTAL   "
        LineText = LineText.PadLeft(ColumnWidth - RCPT_RIGHT_COL_WIDTH)
        ReceiptText &= LineText
        LineText = CurrencyString & Me.Total.ToString("#,##0.00")
        LineText = LineText.PadLeft(RCPT_RIGHT_COL_WIDTH)
        ReceiptText &= LineText

        ReceiptText &= (vbNewLine)
        ReceiptText &= (vbNewLine)

        ' Extra lines appear only for a partial deposit. Total 100.00 with Deposit 40.00 prints
        ' DEPOSIT PAID 40.00 and BALANCE DUE 60.00. A zero deposit, or one equal to the total,
        ' adds nothing.
        If Me.Deposit > 0D And Me.Deposit <> Me.Total Then
            LineText = "_________"
            LineText = LineText.PadLeft(ColumnWidth)
            ReceiptText &= (LineText)
            ReceiptText &= (vbNewLine)

            LineText = "DEPOSIT PAID  "
            LineText = LineText.PadLeft(ColumnWidth - RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= LineText
            LineText = CurrencyString & Me.Deposit.ToString("#,##0.00")
            LineText = LineText.PadLeft(RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= LineText

            ReceiptText &= (vbNewLine)
            ReceiptText &= (vbNewLine)

            LineText = "_________"
            LineText = LineText.PadLeft(ColumnWidth)
            ReceiptText &= (LineText)
            ReceiptText &= (vbNewLine)

            LineText = "BALANCE DUE  "
            LineText = LineText.PadLeft(ColumnWidth - RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= LineText
            LineText = CurrencyString & (Me.Total - Me.Deposit).ToString("#,##0.00")
            LineText = LineText.PadLeft(RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= LineText

            ReceiptText &= (vbNewLine)
            ReceiptText &= (vbNewLine)
        End If
    End Sub

    ''' <summary>
    ''' When True, RenderReceiptTaxSummary groups the items added through AddLineItem. When False it
    ''' reads the order's lines from IXTETOR.Orders.OrderDetails.ListSummary using OrderNo.
    ''' </summary>
    Public Property PseudoReceipt As Boolean = False
    ''' <summary>
    ''' Uses a fixed 29-character layout that does not depend on ColumnWidth. The header is the
    ''' label padded to 17, then "NET", then the tax name right-aligned in 9 (17 + 3 + 9 = 29),
    ''' matching the 29-underscore rule. Each row is 6 + 4 + 10 + 9 characters.
    ''' </summary>
    Private Sub RenderReceiptTaxSummary()
        'Tax Summary Sub Header
        Dim FieldText As String = String.Empty
        Dim TaxString As String = IXTETOR.Config.Finance.RegionCurrencyTaxName
        FieldText = TaxString & "/CODE"
        ' A tax name of "VAT" gives "VAT/CODE", which is 8 characters and gets 9 spaces added. A
        ' tax name longer than 9 characters is not shortened and pushes the header wider.
        Do Until FieldText.Length >= 17
            FieldText = FieldText & " "
        Loop
        Dim LineText As String = TaxString
        Do While LineText.Length < 9
            LineText = LineText.Insert(0, " ")
        Loop

        FieldText = FieldText & "NET" & LineText
        ReceiptText &= (FieldText & vbNewLine)
        ReceiptText &= ("_____________________________" & vbNewLine)

        Dim SummaryCol As New SortedList
        ' Every net, tax and gross amount below is multiplied by the value this returns for Total
        ' and Discount. The same factor applies to every tax rate.
        Dim WeightedDiscountMultiplier As Decimal = IXTETOR.Orders.GetDiscountProportionOfTotal(Me.Total, Me.Discount)
        If PseudoReceipt Then
            For Each line As LineItem In Me.LineItems
                ' Lines whose Sku is "-100" are left out of the tax totals. The non-pseudo branch
                ' applies the same test to its numeric Sku.
                If line.Sku <> "-100" Then
                    ' Lines are grouped by TaxId. The first line of a group supplies its TaxCode
                    ' and TaxRate, and later lines only add to the amounts. SortedList keeps its
                    ' keys ordered, so rows print in ascending TaxId order.
                    If SummaryCol.ContainsKey(line.TaxId) = False Then
                        Dim newTaxSum = New VatSummary
                        With newTaxSum
                            .TaxCode = line.TaxCode
                            .TaxRate = line.TaxRate
                            .NetAmount = line.TotalPriceExTax * WeightedDiscountMultiplier
                            .TaxAmount = (line.TotalPriceIncTax - line.TotalPriceExTax) * WeightedDiscountMultiplier
                            .GrossAmount = line.TotalPriceIncTax * WeightedDiscountMultiplier
                        End With
                        SummaryCol.Add(line.TaxId, newTaxSum)
                    Else
                        Dim taxSummary As VatSummary = SummaryCol(line.TaxId)
                        With taxSummary
                            .NetAmount += line.TotalPriceExTax * WeightedDiscountMultiplier
                            .TaxAmount += (line.TotalPriceIncTax - line.TotalPriceExTax) * WeightedDiscountMultiplier
                            .GrossAmount += line.TotalPriceIncTax * WeightedDiscountMultiplier
                        End With
                    End If
                End If
            Next

        Else ' not pseudo
            For Each line As IXTETOR.Orders.OrderDetails.SummaryData In IXTETOR.Orders.OrderDetails.ListSummary(OrderNo, Nothing)
                ' The comparison yields a nullable Boolean. GetValueOrDefault turns a missing Sku
                ' into False, so those lines are included.
                If Not (line.Sku = -100).GetValueOrDefault() Then
                    If SummaryCol.ContainsKey(line.TaxId) = False Then
                        Dim newTaxSum = New VatSummary
                        With newTaxSum
                            .TaxCode = line.TaxCode
                            ' TaxRate is nullable here, and reading Value requires every counted
                            ' line to have a rate.
                            .TaxRate = CSng(line.TaxRate.Value)
                            .NetAmount = line.ExVatPriceTotal * WeightedDiscountMultiplier
                            ' Tax is the difference between the inclusive and exclusive prices:
                            ' 12.00 and 10.00 give 2.00 before scaling by the multiplier.
                            .TaxAmount = (line.IncVatPrice - line.ExVatPriceTotal) * WeightedDiscountMultiplier
                            .GrossAmount = line.IncVatPrice * WeightedDiscountMultiplier
                        End With
                        SummaryCol.Add(line.TaxId, newTaxSum)
                    Else
                        Dim taxSummary As VatSummary = SummaryCol(line.TaxId)
                        With taxSummary
                            .NetAmount += line.ExVatPriceTotal * WeightedDiscountMultiplier
                            .TaxAmount += (line.IncVatPrice - line.ExVatPriceTotal) * WeightedDiscountMultiplier
                            .GrossAmount += line.IncVatPrice * WeightedDiscountMultiplier
                        End With
                    End If
                End If
            Next
        End If

        ' A rate of 20 with code "S" starts the row "20%   S   ", and a rate of 17.5 shows as
        ' "17.5%", then the net and tax amounts follow, right-aligned.
        For i = 0 To SummaryCol.Count - 1
            Dim TaxSummaryLine As VatSummary = SummaryCol.GetByIndex(i)
            Dim TaxLineText As String = CStr(TaxSummaryLine.TaxRate) & "%"
            TaxLineText = TaxLineText.PadRight(6)
            ReceiptText &= (TaxLineText)

            TaxLineText = TaxSummaryLine.TaxCode
            TaxLineText = TaxLineText.PadRight(4)
            ReceiptText &= (TaxLineText)

            TaxLineText = CurrencyString & TaxSummaryLine.NetAmount.ToString("#,##0.00")
            TaxLineText = TaxLineText.PadLeft(RCPT_RIGHT_COL_WIDTH)
            ReceiptText &= (TaxLineText)

            TaxLineText = CurrencyString & TaxSummaryLine.TaxAmount.ToString("#,##0.00")
            TaxLineText = TaxLineText.PadLeft(9)
            ReceiptText &= (TaxLineText & vbNewLine)
        Next

        ReceiptText &= (vbNewLine)
    End Sub
    Private Sub RenderReceiptPaymentSummary()
        ' Configuration can hide the whole section. Otherwise the tender block needs a
        ' PaymentSummary, while points print whenever they are positive.
        If IXTETOR.Config.EPOS.ReceiptPrinterShowPaymentSummary = False Then Exit Sub

        Dim LineText As String = String.Empty
        If PaymentSummary IsNot Nothing Then
            'Payment Summary Sub Header
            Dim FieldText As String = "PAYMENT TYPE"
            ' The header is "PAYMENT TYPE" padded to 17, plus "AMOUNT" right-aligned in 12: 29
            ' characters, matching the rule below it.
            Do Until FieldText.Length >= 17
                FieldText = FieldText & " "
            Loop
            LineText = "AMOUNT"
            Do While LineText.Length < 12
                LineText = LineText.Insert(0, " ")
            Loop

            FieldText = FieldText & LineText
            ReceiptText &= (FieldText & vbNewLine)
            ReceiptText &= ("_____________________________" & vbNewLine)

            'Make sure the amount paid is right justified and makes a nice straight line
            If PaymentSummary.Cash <> 0D Then
                ' Each label plus its padded amount totals 29 characters: CASH 4+25, CHEQUE 6+23,
                ' OTHER 5+24, ACCOUNT 7+22, DISCOUNT 8+21, CHANGE GIVEN 12+17. Amounts longer than
                ' their padding are not cut.
                LineText = CurrencyString & PaymentSummary.Cash.ToString("#,##0.00")
                Do Until LineText.Length >= 25
                    LineText = " " & LineText
                Loop
                ReceiptText &= ("CASH" & LineText & vbNewLine)
            End If
            If PaymentSummary.Card <> 0D Then
                LineText = CurrencyString & PaymentSummary.Card.ToString("#,##0.00")
                Do Until LineText.Length >= 25
                    LineText = " " & LineText
                Loop
                ReceiptText &= ("CARD" & LineText & vbNewLine)
            End If
            If PaymentSummary.Cheque <> 0D Then
                LineText = CurrencyString & PaymentSummary.Cheque.ToString("#,##0.00")
                Do Until LineText.Length >= 23
                    LineText = " " & LineText
                Loop
                ReceiptText &= ("CHEQUE" & LineText & vbNewLine)
            End If
            If PaymentSummary.Other <> 0D Then
                LineText = CurrencyString & PaymentSummary.Other.ToString("#,##0.00")
                Do Until LineText.Length >= 24
                    LineText = " " & LineText
                Loop
                ReceiptText &= ("OTHER" & LineText & vbNewLine)
            End If
            If PaymentSummary.Account <> 0D Then
                LineText = CurrencyString & PaymentSummary.Account.ToString("#,##0.00")
                Do Until LineText.Length >= 22
                    LineText = " " & LineText
                Loop
                ReceiptText &= ("ACCOUNT" & LineText & vbNewLine)
            End If
            ' The discount is listed here alongside the tenders as well as in the body totals.
            If Me.Discount <> 0D Then
                LineText = CurrencyString & Me.Discount.ToString("#,##0.00")
                Do Until LineText.Length >= 21
                    LineText = " " & LineText
                Loop
                ReceiptText &= ("DISCOUNT" & LineText & vbNewLine)
            End If
            If PaymentSummary.Change <> 0D Then
                LineText = CurrencyString & PaymentSummary.Change.ToString("#,##0.00")
                Do Until LineText.Length >= 17
                    LineText = " " & LineText
                Loop
                ' A blank line sets change given apart from the amounts tendered.
                ReceiptText &= (vbNewLine & "CHANGE GIVEN" & LineText & vbNewLine)
            End If

            ReceiptText &= (vbNewLine)
        End If

        ' Points are right-aligned so that "POINTS EARNED" (13) plus 16 also gives 29 characters.
        If PointsEarned > 0 Then
            LineText = CStr(PointsEarned)
            Do Until LineText.Length >= 16
                LineText = " " & LineText
            Loop
            ReceiptText &= ("POINTS EARNED" & LineText & vbNewLine)
        End If

    End Sub
    ''' <summary>
    ''' Writes a rule, two optional note lines with their own alignment, a closing rule only when a
    ''' note exists, two blank lines, then up to six footer lines with a separate alignment setting.
    ''' </summary>
    Private Sub RenderReceiptFooter()
        Dim FooterAlign As HorizontalAlignment = HorizontalAlignment.Left

        ReceiptText &= (GetReceiptLineString() & vbNewLine)

        If IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignNoteText = True Then FooterAlign = HorizontalAlignment.Center

        'Notel1
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooterNoteLine1 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooterNoteLine1, FooterAlign) & vbNewLine))
        'Notel2
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooterNoteLine2 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooterNoteLine2, FooterAlign) & vbNewLine))

        ' The closing rule is ColumnWidth long, so centring it adds no spaces. It is left out only
        ' when both note lines are empty.
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooterNoteLine1 = "" And IXTETOR.Config.EPOS.ReceiptFooterNoteLine2 = "", "", JustifyText(ColumnWidth, GetReceiptLineString(), FooterAlign) & vbNewLine))

        ReceiptText &= (vbNewLine)
        ReceiptText &= (vbNewLine)

        ' The alignment is reset so the footer lines follow their own setting, not the one used
        ' for the notes.
        FooterAlign = HorizontalAlignment.Left

        If IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignFooterText = True Then FooterAlign = HorizontalAlignment.Center

        'Footer 1
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooter1 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooter1, FooterAlign) & vbNewLine))
        'Footer 2
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooter2 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooter2, FooterAlign) & vbNewLine))
        'Footer 3
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooter3 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooter3, FooterAlign) & vbNewLine))
        'Footer 4
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooter4 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooter4, FooterAlign) & vbNewLine))
        'Footer 5
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooter5 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooter5, FooterAlign) & vbNewLine))
        'Footer 6
        ReceiptText &= (IIf(IXTETOR.Config.EPOS.ReceiptFooter6 = "", "", JustifyText(ColumnWidth, IXTETOR.Config.EPOS.ReceiptFooter6, FooterAlign) & vbNewLine))
    End Sub
    ''' <summary>
    ''' Returns ColumnWidth underscores, for example 32 for a 32-character printer. A zero or
    ''' negative width gives an empty string.
    ''' </summary>
    Private Function GetReceiptLineString() As String
        Dim AStr As String = String.Empty
        For iLoop As Integer = 1 To (ColumnWidth)
            AStr = AStr & "_"
        Next
        Return AStr
    End Function
    ''' <summary>
    ''' Only Center changes the text: it adds left padding and never right padding. For width 32 and
    ''' 11 characters, 21 / 2 = 10.5 becomes 10 spaces, because VB rounds half to even when storing
    ''' into an Integer. Text as wide as the line or wider is returned uncut with no spaces.
    ''' </summary>
    Private Function JustifyText(ByVal LineWidth As Integer, ByVal Text As String, ByVal Align As HorizontalAlignment) As String
        Select Case Align
            Case HorizontalAlignment.Center
                'Center align
                Dim numSpaces As Integer = (IIf((LineWidth - Text.Length) <= 0, 0, (LineWidth - Text.Length)) / 2)
                Return Text.PadLeft(numSpaces + Text.Length, " ")
            Case Else
                Return Text
        End Select
    End Function
    ''' <summary>
    ''' A one-bit image stored row by row: a pixel's index is row * Width + column, and True means a
    ''' black dot is printed.
    ''' </summary>
    Private Class BitmapData
        Public Dots As BitArray
        Public Height As Integer
        Public Width As Integer
    End Class
    ''' <summary>
    ''' Builds the whole logo as ESC/POS graphics in a memory stream and sends it in one call.
    ''' Nothing is sent when the file is missing, and exceptions go back to Print's caller.
    ''' </summary>
    Private Sub PrintESCPOSLogo()
        Try
            'Only print the logo if the image file exists on disk
            If System.IO.File.Exists(Application.StartupPath & "\images\EPOSReceiptLogo.bmp") Then
                ' Loads the same logo file whose existence was just checked.
                Dim bmpData As BitmapData = GetBitmapData("")
                Dim s As New System.IO.MemoryStream
                Dim obj As New System.IO.BinaryWriter(s)

                obj.Write(CByte(27)) ' esc
                obj.Write("3"c)
                obj.Write(CByte(24)) 'Line spacing - 24 dots
                Dim y As Integer = 0

                ' The image goes out in bands of 24 pixel rows, one ESC * command per band
                ' followed by CRLF. With line spacing set to 24 dots, each band sits directly
                ' under the previous one.
                While (y < bmpData.Height)
                    obj.Write(CByte(27)) ' esc
                    obj.Write("*"c)
                    obj.Write(CByte(33))  '33 = 24-dot double-density mode
                    ' The width is sent as low byte then high byte: 300 pixels gives 44 and 1 (44
                    ' + 1 * 256).
                    obj.Write(CByte(bmpData.Width And &HFF))
                    obj.Write(CByte((bmpData.Width And &HFF00) >> 8))

                    For x As Integer = 0 To bmpData.Width - 1
                        ' Each column gets three bytes, one per 8-row slice of the band from top
                        ' to bottom, and the top pixel of a slice goes into bit 7. Since y is a
                        ' multiple of 24, y = 24 with k = 2 and b = 7 reaches row 47, the last row
                        ' of that band.
                        For k As Integer = 0 To 2
                            Dim slice As Byte = 0
                            For b As Integer = 0 To 7
                                Dim line As Integer = ((y \ 8 + k) * 8 + b)
                                Dim i As Integer = (line * bmpData.Width) + x
                                Dim v As Boolean = False
                                ' When the height is not a multiple of 24, rows below the image in
                                ' the last band fall past the end of Dots and are sent as blank.
                                If (i < bmpData.Dots.Length) Then
                                    v = bmpData.Dots(i)
                                End If
                                slice = slice Or CByte(If(v, 1, 0) << (7 - b))
                            Next
                            obj.Write(slice)
                        Next
                    Next
                    y += 24
                    obj.Write(vbCrLf.ToCharArray())
                End While

                obj.Write(CByte(27)) ' esc
                obj.Write("3"c)
                ' Sets line spacing to 30 dots before the receipt text is sent.
                obj.Write(CByte(30)) 'Line spacing - 30 dots
                obj.Flush()
                s.Position = 0
                Dim sr As New System.IO.StreamReader(s)
                Dim bytes As Byte() = New [Byte]((s.Length) + 1 - 1) {}
                bytes = s.ToArray()
                Dim hUnmanagedBytes As GCHandle
                ' The array is pinned so the garbage collector cannot move it while the printer
                ' call uses its address. Finally releases the pin even if sending fails.
                hUnmanagedBytes = GCHandle.Alloc(bytes, GCHandleType.Pinned)
                Try
                    'Send the logo data for printing
                    RawPrinterHelper.SendBytesToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, _
                                                  hUnmanagedBytes.AddrOfPinnedObject(), _
                                                  bytes.Length)
                Finally
                    hUnmanagedBytes.Free()
                End Try
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Reduces each pixel to a luminance of 0.3R + 0.59G + 0.11B and marks a dot where it is below
    ''' 127. Grey (100,100,100) gives 100 and prints. Grey (128,128,128) gives 128 and stays blank.
    ''' Red (255,0,0) gives 76.5, rounded to 76, and prints.
    ''' </summary>
    Private Shared Function GetBitmapData(ByVal bmpFileName As String) As BitmapData
        'Load bitmap
        Dim bm As Bitmap = CType(Bitmap.FromFile(Application.StartupPath & "\images\EPOSReceiptLogo.bmp"), Bitmap)
        Dim threshold As Integer = 127
        Dim index As Integer = 0
        Dim dimensions As Integer = (bm.Width * bm.Height)
        Dim dots As BitArray = New BitArray(dimensions)

        For y As Integer = 0 To bm.Height - 1
            For x As Integer = 0 To bm.Width - 1
                Dim color As Color = bm.GetPixel(x, y)
                Dim lum As Integer = CType(((color.R * 0.3) + (color.G * 0.59) + (color.B * 0.11)), Integer)
                dots(index) = (lum < threshold)
                index += 1
            Next
        Next

        Dim result As New BitmapData With {.Dots = dots, .Height = bm.Height, .Width = bm.Width}
        ' The bitmap is disposed once its dots are copied, which releases the file that
        ' Bitmap.FromFile holds open.
        bm.Dispose()
        Return result
    End Function
End Class
