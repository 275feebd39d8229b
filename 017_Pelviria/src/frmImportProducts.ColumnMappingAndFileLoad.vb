
' Loads a delimited import file into a grid of cells, checks the field count of comma-separated
' rows, and builds one column mapping per header column for the user to edit in a grid.
' BringMapColumnsToFront calls LoadImportFile and moves the wizard to the mapping step only if
' loading succeeds. LoadImportFile fills the shared strarray, num_rows and num_cols, then replaces
' the contents of ImportMapping, reusing saved mappings from the selected import settings where
' header names match. Because ImportMapping is built in column order, GetMappingName can take a
' column index and turn that column's display label into the compact name that
' GetMappingPrecedence ranks.
Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

#Region "Import field mapping"

    ''' <summary>
    ''' Ranks a compact mapping name with a fixed number, from 10 for SupplierSKU up to 340 for
    ''' Tags, in steps of 10. Any other name gets 0, which is lower than every listed name. That
    ''' includes the empty string that GetMappingName returns for unmapped columns. Every name
    ''' GetMappingName can return has a case here, so a new field needs an entry in both methods.
    ''' </summary>
    Private Function GetMappingPrecedence(MappingName As String) As Integer
        Select Case MappingName
            Case "SupplierSKU"
                Return 10
            Case "OurSKU"
                Return 20
            Case "ManufacturerSKU"
                Return 30
            Case "EAN"
                Return 40
            Case "Category"
                Return 50
            Case "Subcategory"
                Return 60
            Case "Description"
                Return 70
            Case "CostPrice"
                Return 80
            Case "StockLevel"
                Return 90
            Case "Manufacturer"
                Return 100
            Case "Supplier"
                Return 110
            Case "TaxCode"
                Return 120
            Case "RetailMargin"
                Return 130
            Case "TradeMargin"
                Return 140
            Case "Notes"
                Return 150
            Case "RetailPrice"
                Return 160
            Case "TradePrice"
                Return 170
            Case "Discontinued"
                Return 180
            Case "MinStockLevel"
                Return 190
            Case "ReorderAmount"
                Return 200
            Case "ReorderWhenLow"
                Return 210
            Case "Published"
                Return 220
            Case "Allocatable"
                Return 230
            Case "Location"
                Return 240
            Case "Weight"
                Return 250
            Case "LoyaltyPoints"
                Return 260
            Case "DiscontinueWhenOut"
                Return 270
            Case "RetailPriceExVAT"
                Return 280
            Case "TradePriceExVAT"
                Return 290
            Case "RetailPriceIncVAT"
                Return 300
            Case "TradePriceIncVAT"
                Return 310
            Case "Condition"
                Return 320
            Case "ConditionNotes"
                Return 330
            Case "Tags"
                Return 340
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Maps the human readable Pelviria column names to the Pelviria mapping name
    ''' </summary>
    ''' <param name="OriginalColumnIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMappingName(OriginalColumnIndex As Integer) As String

        Dim drProductImportMapping As IXTETOR.db.ProductImportMapping

        ' The index is the file's column position, since LoadImportFile adds one mapping per
        ' header column in order. An index outside the list, or a list not yet created, throws
        ' here and is turned into an empty string. That is the same result as an unmapped column.
        Try
            drProductImportMapping = ImportMapping(OriginalColumnIndex)
        Catch ex As Exception
            'possibly a list index out of bounds exception
            Return String.Empty
        End Try

        If String.IsNullOrEmpty(drProductImportMapping.PelviriaColumnName) Then
            Return String.Empty
        End If

        ' Turns the label chosen in the grid into the compact name used by GetMappingPrecedence.
        ' For example, "EAN No." becomes "EAN" and "Retail Price Ex VAT" becomes
        ' "RetailPriceExVAT". A label not listed here gives an empty string.
        Select Case drProductImportMapping.PelviriaColumnName
            Case "Description"
                Return "Description"
            Case "Cost Price"
                Return "CostPrice"
            Case "Retail Margin"
                Return "RetailMargin"
            Case "Retail Price"
                Return "RetailPrice"
            Case "Trade Margin"
                Return "TradeMargin"
            Case "Trade Price"
                Return "TradePrice"
            Case "Retail Price Ex VAT"
                Return "RetailPriceExVAT"
            Case "Trade Price Ex VAT"
                Return "TradePriceExVAT"
            Case "Retail Price Inc VAT"
                Return "RetailPriceIncVAT"
            Case "Trade Price Inc VAT"
                Return "TradePriceIncVAT"
            Case "Stock Level"
                Return "StockLevel"
            Case "Category"
                Return "Category"
            Case "Subcategory"
                Return "Subcategory"
            Case "Our SKU"
                Return "OurSKU"
            Case "EAN No."
                Return "EAN"
            Case "Manufacturer"
                Return "Manufacturer"
            Case "Manufacturer SKU"
                Return "ManufacturerSKU"
            Case "Supplier"
                Return "Supplier"
            Case "Supplier SKU"
                Return "SupplierSKU"
            Case "Tax Code"
                Return "TaxCode"
            Case "Notes"
                Return "Notes"
            Case "Discontinued"
                Return "Discontinued"
            Case "Min Stock Level"
                Return "MinStockLevel"
            Case "Reorder Amount"
                Return "ReorderAmount"
            Case "Reorder When Low"
                Return "ReorderWhenLow"
            Case "Published"
                Return "Published"
            Case "Allocatable"
                Return "Allocatable"
            Case "Location"
                Return "Location"
            Case "Weight"
                Return "Weight"
            Case "Loyalty Points"
                Return "LoyaltyPoints"
            Case "Discontinue When Out"
                Return "DiscontinueWhenOut"
            Case "Condition"
                Return "Condition"
            Case "Condition Notes"
                Return "ConditionNotes"
            Case "Tags"
                Return "Tags"
            Case Else
                Return String.Empty
        End Select

    End Function

#End Region

#Region "Map Product Import Data"

    ''' <summary>
    ''' Shows the mapping step only when LoadImportFile returns True. On a cancel, bad rows or a
    ''' read error, the panel, the Back button and WizardState stay as they were.
    ''' </summary>
    Private Sub BringMapColumnsToFront()
        Cursor = Cursors.WaitCursor

        If LoadImportFile() = True Then
            pnMapColumns.BringToFront()
            btnBack.Enabled = True
            WizardState = WizardStates.wsMap
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Open the selected import file and load its data for column mapping
    ''' </summary>
    Private Function LoadImportFile() As Boolean

        Dim strErrMsg As String = String.Empty
        Dim intRow As Integer
        Dim intCol As Integer

        Try

            ' Files of 1 MiB (1,048,576 bytes) or more ask first. Cancel returns False before
            ' anything is read, and the Finally still restores the cursor.
            If My.Computer.FileSystem.GetFileInfo(txtFilePath.Text).Length >= 1024 * 1024 Then
                If PelviriaDlg.Show("You have selected to import a large file." & vbCrLf & vbCrLf & "Please be patient while this file is checked for errors.", "Warning Large Import File", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning _
                                      , "Importing large customer file warning", True, False, CStr(False), "") = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If

            Cursor = Cursors.WaitCursor

            Dim FileName As String = txtFilePath.Text
            Dim objReader As System.IO.StreamReader = System.IO.File.OpenText(FileName)
            Dim strData As String
            Dim sb As New System.Text.StringBuilder
            Dim RowArr() As String
            Dim ColArr() As String


            ' The whole file is read into one string, so memory use grows with file size.
            strData = objReader.ReadToEnd
            ' The preview leaves out the last split element, so the last row needs a line break after it.
            If Not strData.EndsWith(System.Environment.NewLine) Then strData &= System.Environment.NewLine
            ' Split receives only the first character of the separator, a carriage return. Each
            ' later row therefore starts with a line feed, which the Trim below removes along with
            ' any surrounding spaces. It keeps tabs, which delimit an empty first or last field.
            RowArr = strData.Split(System.Environment.NewLine)
            objReader.Close()
            ' num_rows is the last index, not the count. For "a,b\r\n1,2\r\n" the split gives
            ' "a,b", "\n1,2" and "\n", so num_rows is 2. The last element trims to empty and is
            ' skipped below.
            num_rows = UBound(RowArr)
            ' The header row alone fixes the column count. A header "SKU,Description,Price" splits
            ' into three parts, so num_cols is 2, the number of delimiters.
            ColArr = RowArr(0).Split(_Delimiter)
            num_cols = UBound(ColArr)

            ' The array has one spare row and one spare column beyond the highest indexes used.
            ' Rows skipped below stay Nothing in every cell.
            ReDim strarray(num_rows + 1, num_cols + 1)

            For intRow = 0 To num_rows
                RowArr(intRow) = RowArr(intRow).Trim(ControlChars.Cr, ControlChars.Lf, " "c)
                If RowArr(intRow).Trim() = String.Empty Then
                    Continue For 'end of file sometimes contains an extra line break
                End If
                Dim blnContainsTab As Boolean = False


                ' Only comma-delimited rows get the count check; rows using any other delimiter go
                ' straight to the split.
                If _Delimiter = "," Then
                    Dim numCommas As Integer = 0

                    For i As Integer = 0 To RowArr(intRow).Length - 1
                        If RowArr(intRow)(i) = "," Then
                            numCommas = numCommas + 1
                        End If
                    Next

                    ' A row with a different comma count gets a second chance by discounting
                    ' commas that sit between double quotes.
                    If numCommas <> num_cols Then
                        'to help with incorrect column strings, 
                        'find out whether the commas are all inside quoted strings
                        Dim numCommasInQuotes = 0
                        Dim blnInQuotes As Boolean = False
                        For i As Integer = 0 To RowArr(intRow).Length - 1
                            ' Each quote toggles the state, so a comma is counted while an odd
                            ' number of quotes precede it.
                            If RowArr(intRow)(i) = """" Then
                                blnInQuotes = Not blnInQuotes
                            End If
                            If blnInQuotes Then
                                If RowArr(intRow)(i) = "," Then
                                    numCommasInQuotes = numCommasInQuotes + 1
                                End If
                            End If

                        Next

                        ' Example with a header where num_cols is 2: the row A1,"Red, large",9.99
                        ' has 3 commas, 1 of them quoted. Since 3 - 1 = 2 matches, the row is
                        ' kept.
                        If numCommas - numCommasInQuotes = num_cols Then
                            blnContainsTab = True
                            ' The second pass restarts outside quotes and swaps each quoted comma
                            ' for a tab, so the split below keeps the quoted text in one field.
                            ' The quote marks themselves stay in the value.
                            blnInQuotes = False
                            Dim Sb1 As New System.Text.StringBuilder(RowArr(intRow))
                            For i As Integer = 0 To Sb1.Length - 1
                                If Sb1(i) = """" Then
                                    blnInQuotes = Not blnInQuotes
                                End If
                                If blnInQuotes Then
                                    If RowArr(intRow)(i) = "," Then
                                        Sb1(i) = Chr(9)
                                    End If
                                End If

                            Next
                            RowArr(intRow) = Sb1.ToString
                        Else
                            sb.Append("Row(" & intRow + 1 & ") - Incorrect column count" & vbCrLf)
                            If PelviriaDlg.Show("Your import file contains errors." & vbCrLf & vbCrLf _
                                                  & "Click [OK] to continue checking for errors." & vbCrLf _
                                                  & "Click [Cancel] to stop the import and display the error log.", "Import File Error", MessageBoxButtons.OKCancel,
                                                  MessageBoxIcon.Warning, "Importing customer file warning", True, False, CStr(False), "") <> System.Windows.Forms.DialogResult.Cancel Then
                                ' OK skips this row, leaving its cells Nothing, and checks the
                                ' rest. Cancel stops reading rows but still builds the mappings
                                ' below. Either way the logged error makes the method return False
                                ' at the end.
                                Continue For
                            Else
                                Exit For
                            End If
                        End If
                    End If
                End If
                ColArr = RowArr(intRow).Split(_Delimiter)

                ' Only columns 0 to num_cols are copied, so extra fields are dropped. In a row
                ' whose quoted commas were swapped, the tabs are turned back into commas.
                For intCol = 0 To num_cols
                    If blnContainsTab Then
                        strarray(intRow, intCol) = ColArr(intCol).Replace(vbTab, ",")
                    Else
                        strarray(intRow, intCol) = ColArr(intCol)
                    End If
                Next

                ' Every fifth row, the window processes pending messages so it stays responsive on
                ' large files.
                If intRow Mod 5 = 0 Then
                    Application.DoEvents()
                End If
            Next

            ' The list object is kept and cleared rather than replaced, and the grid is rebound to
            ' it below.
            If ImportMapping Is Nothing Then
                ImportMapping = New List(Of IXTETOR.db.ProductImportMapping)
            End If

            ImportMapping.Clear()

            Dim SavedImportMapping As List(Of IXTETOR.db.ProductImportMapping) = Nothing

            'try to create mappings from previous mappings
            If ddlImportSettings.SelectedValue > 0 Then
                SavedImportMapping = Global.IXTETOR.Products.Importer.ListMappings(CInt(ddlImportSettings.SelectedValue), ctx)
            End If

            For intCol = 0 To num_cols

                Dim newMapping As New IXTETOR.db.ProductImportMapping()

                Dim previousMapping As IXTETOR.db.ProductImportMapping = Nothing
                If SavedImportMapping IsNot Nothing Then
                    ' Matches on the header text in row 0. If several saved mappings share that
                    ' name, the first one wins.
                    previousMapping = SavedImportMapping.FirstOrDefault(Function(x) x.ImportedColumnName = strarray(0, intCol))
                End If

                ' With no saved match, the ids stay at their defaults and no Pelviria column is
                ' set, so the user chooses it in the grid.
                If previousMapping IsNot Nothing Then
                    newMapping.PelviriaColumnName = previousMapping.PelviriaColumnName
                    newMapping.ProductImportMappingsId = previousMapping.ProductImportMappingsId
                    newMapping.ProductImportSettingsId = previousMapping.ProductImportSettingsId
                End If

                ' Mappings are added in column order, so a list index equals the file column
                ' index, which GetMappingName depends on.
                newMapping.ImportedColumnName = strarray(0, intCol)
                ImportMapping.Add(newMapping)

            Next intCol

            ' Automatic column generation is off, so the grid's first three designer columns must
            ' be the id, the imported name and the Pelviria name, in that order, for these
            ' bindings to line up.
            dgvMapColumns.AutoGenerateColumns = False
            dgvMapColumns.DataSource = ImportMapping
            dgvMapColumns.Columns(0).DataPropertyName = PropName(Function() ImportMapping(0).ProductImportMappingsId)
            dgvMapColumns.Columns(1).DataPropertyName = PropName(Function() ImportMapping(0).ImportedColumnName)
            dgvMapColumns.Columns(2).DataPropertyName = PropName(Function() ImportMapping(0).PelviriaColumnName)

            ' If any row was logged above, the error dialog is shown and the method returns False,
            ' even though strarray and ImportMapping have already been filled.
            If sb.ToString.Length > 0 Then
                Dim frmDlg As frmPelviriaImportErrorDlg
                frmDlg = New frmPelviriaImportErrorDlg With {
                    .ErrorTitle = "Your import file is not correctly formatted:",
                    .ErrorDetail = sb.ToString,
                    .ErrorLinkText = "Click here to get help with this error",
                    .ErrorLink = "http://help.example/Support/Importing"
                }
                frmDlg.ShowDialog()
                frmDlg.Dispose()
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Any exception from the size check, the read or the parsing ends here, showing its
            ' message and returning False.
            MessageBox.Show("Could not open the file " & txtFilePath.Text & " - please make sure the file is a valid CSV or TAB delimited file," _
                            & "and that it is not open in another application." & vbCrLf & vbCrLf & ex.Message, "Open File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            ' Runs on every return, including the large-file cancel, so the cursor is never left
            ' as a wait cursor.
            Cursor = Cursors.Default
        End Try

    End Function

#End Region

End Class
