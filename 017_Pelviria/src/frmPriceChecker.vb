' Windows form that compares stored supplier cost prices against two online sources and records
' the new prices. The CCL button downloads one comma-separated price list, matches every dataset
' row against it in memory and saves the changed rows in one call to PriceChecker.UpdatePrices.
' The C2K button starts one worker thread per row; each worker queries a per-SKU XML page, writes
' the price through Stock and reports one message back through ResultCallback. The shared
' ThreadCount caps concurrent workers at 40, and the UI thread pumps messages until every worker
' has reported.
Option Explicit On 

Imports AquilaBusinessLogicV3
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Math

Public Class frmPriceChecker
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of C2K worker threads that have not yet reported. Incremented after each thread
    ''' starts, decremented in ResultCallback, and polled by btnCheckC2K_Click.
    ''' </summary>
    Dim ThreadCount As Integer = 0

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCCLCheck.Click
        Try
            Dim ThisItem As dsPriceChecker.ITEMSRow
            Dim ItemsNotFound As Integer
            Dim ItemsUpdated As Integer
            Dim ItemsNotUpdated As Integer
            Dim ThisPriceChecker As PriceChecker
            Dim ThisCostPrice As Decimal
            Dim PriceList As ArrayList

            Me.Cursor = Cursors.WaitCursor

            ' The whole list is fetched once before the loop, one raw text line per entry, so each
            ' row lookup is a scan in memory.
            PriceList = Me.GetTextFrom(Cfg.StockPriceCheckerURL1)

            ThisPriceChecker = New PriceChecker
            ThisPriceChecker.GetPriceCheckDataset(5, Me.DsPriceChecker1)

            ItemsUpdated = 0
            ItemsNotFound = 0
            ItemsNotUpdated = 0

            For Each ThisItem In Me.DsPriceChecker1.ITEMS.Rows
                ThisCostPrice = Me.GetCCLPrice(ThisItem.VENDOR_STOCK_CODE, PriceList)
                ' GetCCLPrice returns 0 when no line matches or parsing fails, so the test below
                ' treats any zero price, even a genuine one, as not found.
                ThisCostPrice = Round(ThisCostPrice, 2)

                If ThisCostPrice = Nothing Then
                    Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & "WARNING - Item " & ThisItem.STOCK_CODE & " not found in CCL price list. Possibly discontinued?"
                    ItemsNotFound = ItemsNotFound + 1
                Else
                    ' Both sides are rounded to 2 places, so stored 10.004 and list 10.00 count as
                    ' unchanged.
                    If ThisCostPrice <> Round(ThisItem.COST_PRICE, 2) Then
                        ThisItem.COST_PRICE = ThisCostPrice
                        ItemsUpdated = ItemsUpdated + 1
                    Else
                        ItemsNotUpdated = ItemsNotUpdated + 1
                    End If
                    ' The check date is stamped on every item found in the list, whether or not
                    ' its price changed.
                    ThisItem.PRICE_CHANGE_DATE = Now.Date
                End If

                Me.TextBox1.Refresh()
            Next

            Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & vbCrLf & Me.DsPriceChecker1.ITEMS.Rows.Count & " items were checked. " & ItemsUpdated & " were updated, " & ItemsNotUpdated & " did not change in price, " & ItemsNotFound & " were not found in the current CCL pricelist and should be checked to make sure they haven't been discontinued"

            ' Changes are saved only after the whole loop; an exception earlier in the loop leaves
            ' the database untouched.
            ThisPriceChecker.UpdatePrices(Me.DsPriceChecker1)
        Catch ex As Exception
            MessageBox.Show("Could not do price check." & vbCrLf & vbCrLf & ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Expects lines of the form "SKU,field,price,...". For "ABC,Widget,12.50,x", the first field
    ''' matches "ABC", the two Removes leave "12.50,x" and the text before the next comma, "12.50",
    ''' is returned. If the price is the last field with no trailing comma, Substring gets length
    ''' -1, throws, and 0 is returned.
    ''' </summary>
    Private Function GetCCLPrice(ByVal SKU As String, ByVal Prices As ArrayList) As Decimal
        Dim ThisPrice As String
        Dim PrevPrice As Decimal

        Try
            For Each ThisPrice In Prices
                ' InStr gives the 1-based comma position, or 0 when there is no comma, and any
                ' nonzero value counts as True, so lines without a comma are skipped.
                If InStr(ThisPrice, ",", CompareMethod.Text) Then
                    If ThisPrice.Substring(0, InStr(ThisPrice, ",", CompareMethod.Text) - 1) = SKU Then
                        ThisPrice = ThisPrice.Remove(0, InStr(ThisPrice, ",", CompareMethod.Text))
                        ThisPrice = ThisPrice.Remove(0, InStr(ThisPrice, ",", CompareMethod.Text))
                        ' The string is converted implicitly to Decimal using the current
                        ' culture's number format.
                        PrevPrice = ThisPrice.Substring(0, InStr(ThisPrice, ",", CompareMethod.Text) - 1)

                        Return PrevPrice
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the scan and falls through to the zero result below.
            PrevPrice = Nothing
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Reads the entire response body into a list of lines and logs progress to TextBox1. Errors
    ''' while connecting propagate to the caller's handler.
    ''' </summary>
    Function GetTextFrom(ByVal sUrl As String) As ArrayList
        Dim Request As WebRequest
        Dim ThisResponse As HttpWebResponse
        Dim Reader As StreamReader
        Dim ReadItems As Integer
        Dim PriceList As ArrayList
        Dim ThisLine As String

        Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & "Opening connection to " & sUrl

        Request = WebRequest.Create(sUrl)
        ' The conversion to HttpWebResponse only succeeds when the URL yields an HTTP response.
        ThisResponse = Request.GetResponse

        Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & "Got connection - grovelling file..."

        Reader = New StreamReader(ThisResponse.GetResponseStream)
        ' The Finally closes the reader and response even if reading fails partway.
        Try

        ReadItems = 0
        PriceList = New ArrayList
        ThisLine = Reader.ReadLine
        While Not ThisLine Is Nothing

            PriceList.Add(ThisLine)

            ReadItems = ReadItems + 1
            ThisLine = Reader.ReadLine
        End While

        Finally
            Reader.Close()
            ThisResponse.Close()
        End Try

        Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & "File grovelled - returning to base."

        Return PriceList

    End Function

    Private Sub btnCheckC2K_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckC2K.Click
        Try
            Dim ThisItem As dsPriceChecker.ITEMSRow
            Dim ItemsNotFound As Integer
            Dim ItemsUpdated As Integer
            Dim ItemsNotUpdated As Integer
            Dim ThisPriceChecker As PriceChecker
            Dim ThisCostPrice As Decimal
            Dim ItemsKnown As Integer

            Me.Cursor = Cursors.WaitCursor

            ' Disabled because the DoEvents loops below would otherwise let a second click restart
            ' the check while workers are still running.
            Me.btnCheckC2K.Enabled = False

            ThisPriceChecker = New PriceChecker
            ThisPriceChecker.GetPriceCheckDataset(8, Me.DsPriceChecker1)

            ItemsUpdated = 0
            ItemsNotFound = 0
            ItemsNotUpdated = 0
            ItemsKnown = 0

            ' Reset so a previous run's count cannot block this one.
            ThreadCount = 0
            For Each ThisItem In Me.DsPriceChecker1.ITEMS.Rows
                ' Rows without a vendor code get no thread and therefore no message.
                If ThisItem.IsVENDOR_STOCK_CODENull Then Continue For
                If ThisItem.VENDOR_STOCK_CODE = String.Empty Then Continue For

                Try
                    ' Throttles to 40 workers. DoEvents is required here: workers block inside
                    ' Me.Invoke until the UI thread processes their text, and they decrement
                    ' ThreadCount only afterwards, so sleeping without pumping would never see the
                    ' count fall.
                    While ThreadCount >= 40
                        Threading.Thread.Sleep(10)
                        Application.DoEvents()
                    End While

                    ' Each row gets its own state object, so threads share no row data.
                    Dim ts As New ThreadWithState(ThisItem, AddressOf Me.ResultCallback)
                    Dim t As System.Threading.Thread
                    t = New System.Threading.Thread(AddressOf ts.ThreadProc)

                    t.Start()
                    Threading.Interlocked.Increment(ThreadCount)

                Catch ex As Exception
                    Throw ex
                End Try

                Me.TextBox1.Refresh()
            Next

            ' Waits, pumping messages for the same reason as above, until every started worker has
            ' reported.
            While ThreadCount > 0
                Threading.Thread.Sleep(10)
                Application.DoEvents()
            End While

            Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & vbCrLf & "Computer 2000 Price Check Complete."

        Catch ex As Exception
            MessageBox.Show("Could not do price check." & vbCrLf & ex.Message)
        Finally
            Me.btnCheckC2K.Enabled = True
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Used by SetText to re-run itself on the UI thread.
    ''' </summary>
    Public Delegate Sub SetTextCallback(ByVal text As String)

    ''' <summary>
    ''' Carries one dataset row and the callback into a worker thread, since a thread procedure
    ''' takes no arguments here.
    ''' </summary>
    Public Class ThreadWithState

        ' State information used in the task.
        Private dr As dsPriceChecker.ITEMSRow
        Private callback As ExampleCallback

        ' The constructor obtains the state information.
        Public Sub New(ByVal DataRow As dsPriceChecker.ITEMSRow, ByVal callbackDelegate As ExampleCallback)
            dr = DataRow
            callback = callbackDelegate
        End Sub

        ' The thread procedure performs the task.
        Public Sub ThreadProc()
            Dim ThisResult As String = String.Empty
            Try
                Dim ThisCostPrice As Decimal
                Dim ThisItem As Stock
                Dim CurrentPrice As Decimal

                Try
                    ' GetC2KPrice returns 0 for unknown or rejected items, so a zero result is
                    ' reported as not found.
                    ThisCostPrice = Round(Me.GetC2KPrice(dr.VENDOR_STOCK_CODE), 2)

                    If ThisCostPrice = Nothing Then
                        ThisResult = "WARNING - Item Aquila SKU:" & dr.STOCK_CODE & " C2K SKU:" & dr.VENDOR_STOCK_CODE & " not found in C2K price list. Possibly discontinued?"
                        Return
                    End If

                    CurrentPrice = Round(dr.COST_PRICE, 2)

                    ThisItem = New Stock
                    ' The price is written straight through Stock, not through the dataset row,
                    ' and is written and reported as updated even when it equals the current
                    ' price.
                    ThisItem.UpdateItemPrice(dr.STOCK_CODE, ThisCostPrice)
                    ThisItem.Dispose()

                    ThisResult = "Updated price of " & dr.STOCK_CODE & " from £" & CurrentPrice & " to £" & ThisCostPrice

                    Return
                Catch ex As Exception
                    ThisResult = "ERROR - Item Aquila SKU:" & dr.STOCK_CODE & " C2K SKU:" & dr.VENDOR_STOCK_CODE & " could not be updated - " & ex.Message
                End Try

            Finally
                ' Runs on every path, including the early Returns and errors, so each started
                ' thread reports exactly once and ThreadCount can reach zero.
                If (Not (callback Is Nothing)) Then
                    callback(ThisResult)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Requests the configured base URL with the SKU appended, joins the response lines without
        ''' separators and scans the XML. It returns the last PRICE element rounded to 2 places, or
        ''' 0 when there is none.
        ''' </summary>
        Public Function GetC2KPrice(ByVal SKU As String) As Decimal
            Try

                Dim Request As WebRequest
                Dim ThisResponse As HttpWebResponse
                Dim Reader As StreamReader
                Dim ThisLine As String
                Dim ThisPage As String
                Dim MyXMLTextReader As XmlTextReader
                Dim C2KPrice As Decimal

                Request = WebRequest.Create(Cfg.StockPriceCheckerURL2 & SKU)
                ThisResponse = Request.GetResponse
                Reader = New StreamReader(ThisResponse.GetResponseStream)
                Try

                ThisPage = String.Empty

                ThisLine = Reader.ReadLine
                Do While Not ThisLine Is Nothing
                    ThisPage &= ThisLine
                    ThisLine = Reader.ReadLine
                Loop

                Dim MyStringReader As New StringReader(ThisPage)
                MyXMLTextReader = New XmlTextReader(MyStringReader)

                While (MyXMLTextReader.Read)
                    Select Case MyXMLTextReader.NodeType
                        Case XmlNodeType.Element
                            If MyXMLTextReader.Name = "MSG" Then
                                ' The attribute text is converted to a number for comparison. Any
                                ' MSG ID other than 0, 9 or 10 ends the scan with 0.
                                If MyXMLTextReader.GetAttribute("ID") <> 0 And MyXMLTextReader.GetAttribute("ID") <> 10 And MyXMLTextReader.GetAttribute("ID") <> 9 Then
                                    Return 0
                                End If
                            End If

                            If MyXMLTextReader.Name = "PRICE" Then
                                ' ReadElementString consumes the element and moves the reader past
                                ' it.
                                C2KPrice = Math.Round(CDec(MyXMLTextReader.ReadElementString), 2)
                            End If
                    End Select
                End While

                Return C2KPrice
                Finally
                    ' Closes the reader and response on every Return and exception.
                    Reader.Close()
                    ThisResponse.Close()
                End Try
            Catch ex As Exception
                ' The rethrow reaches ThreadProc, which reports it as an ERROR message.
                Throw ex
            End Try
        End Function

    End Class

    ' Delegate that is used to transfer the data home.
    Public Delegate Sub ExampleCallback(ByVal Msg As String)

    ''' <summary>
    ''' Runs on the worker thread. Text is appended before the decrement, so the UI wait loop sees
    ''' zero only after every message is shown.
    ''' </summary>
    Public Sub ResultCallback(ByVal Msg As String)
        SetText(vbCrLf & Msg)
        Threading.Interlocked.Decrement(ThreadCount)
    End Sub

    Private Sub SetText(ByVal text As String)
        ' On a worker thread, Invoke blocks until the UI thread has run this method again with the
        ' same text.
        If Me.TextBox1.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.TextBox1.Text = Me.TextBox1.Text & text
            Me.TextBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Moves the caret to the end so the log always scrolls to the newest line.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Me.TextBox1.SelectionStart = Me.TextBox1.TextLength
        Me.TextBox1.ScrollToCaret()
    End Sub

End Class
