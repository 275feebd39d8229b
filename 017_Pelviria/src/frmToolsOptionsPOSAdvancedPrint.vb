' Lets the user choose, for this computer, which documents print automatically, on which printer
' and how many copies, plus three general print flags. Load fills the printer table and the
' options grid from saved settings. OK validates every ticked row, then replaces this computer's
' saved options and writes the flags back to config. The _Initialised flag stays False until the
' form is shown, so grid events raised while loading do not change values.
Imports IXTETOR

Public Class frmToolsOptionsPOSAdvancedPrint

    Private Sub frmToolsOptionsPOSAdvancedPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These three flags are written back to config when OK is clicked.
        cbTillReceipt.Checked = Config.EPOS.PrintAutoPrintTillReceipt
        cbPrintZReport.Checked = Config.EPOS.PrintAutoPrintZReport
        cbAskWhatToPrint.Checked = Config.EPOS.AskUserWhatToPrint
        ' Column 2 is the enable tick box and column 4 the print quantity, as the OK validation
        ' reads them.
        DataGridView1.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dim objDocumentsList = Paperwork.ListCustomerAndOrders()
        ' Rows are read by property name through PropName; the lambdas only name a property, and
        ' with an empty list the loop body never runs.
        Dim dtDocumentsList As DataTable = ToDataTable(objDocumentsList)
        ' Populate the Printer DropDown with list of printers.
        For Each sPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ' Each installed printer becomes a row of dsPrinters.
            Dim row = dsPrinters.Tables(0).NewRow()
            row("PrinterName") = sPrinter
            dsPrinters.Tables(0).Rows.Add(row)
        Next
        For Each r As DataRow In dtDocumentsList.Rows
            Dim row = dsPrintOptions.Tables(0).NewRow()
            row("ReportId") = r(PropName(Function() objDocumentsList(0).PaperworkId))
            row("ReportName") = r(PropName(Function() objDocumentsList(0).PaperworkName))
            ' Looks up the saved option for this document on this computer; Nothing means the
            ' document is not set to print here.
            Dim printOption = Paperwork.WhatToPrint.Paperwork(r(PropName(Function() objDocumentsList(0).PaperworkId)), My.Computer.Name)
            If printOption Is Nothing Then
                ' A quantity of 0 marks an unused document; ticking it later turns the 0 into 1 in
                ' CellValueChanged.
                row("PrintQty") = 0
            Else
                row("PrintEnabled") = True
                ' A saved printer that is no longer installed is dropped, leaving the cell blank
                ' so OK asks for a new printer.
                If PrinterExists(printOption.DefaultPrinterName) Then
                    row("DefaultPrinterName") = printOption.DefaultPrinterName
                End If
                row("PrintQty") = printOption.PrintQty
            End If
            dsPrintOptions.Tables(0).Rows.Add(row)
        Next
        ' Marks the loaded rows as unchanged.
        dsPrintOptions.AcceptChanges()
    End Sub

    Private Function PrinterExists(PrinterName As String) As Boolean
        For Each sPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If sPrinter = PrinterName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    '''     Populates a list of printers on the computer in a dropdown list,
    '''     and selects the default printer.
    ''' </summary>
    ''' <param name="DropDownList">The dropdown list to be populated</param>
    ''' <param name="DefaultPrinterName">The default printer name on the PC</param>
    Private Sub PopulatePrinterList(ByRef DropDownList As ComboBox, DefaultPrinterName As String)
        ' Populate the Printer DropDown with list of printers, and set the combo box to the one corresponding to the user parameter.
        Dim sPrinterName As String
        Try
            sPrinterName = String.Empty
            ' The empty first entry lets no printer be chosen; the entry matching
            ' DefaultPrinterName becomes the selection.
            DropDownList.Items.Add(sPrinterName)
            For Each sPrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                DropDownList.Items.Add(sPrinterName)
                If sPrinterName = DefaultPrinterName Then
                    DropDownList.SelectedIndex = DropDownList.Items.IndexOf(sPrinterName)
                End If
            Next
        Catch ex As Exception
            EventLog.WriteEntry("Application", "Alrefen.frmOptions.frmToolsOptionsPOSAdvancedPrint.PopulatePrinterList() - Could not populate printer list. " & ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables only the direct child controls of ParentContainer, skipping
    ''' IgnoreControl so it can still switch the others back.
    ''' </summary>
    Private Sub SetChildControlEnabled(ParentContainer As Control, IgnoreControl As Control, Enabled As Boolean)
        For Each ctl As Control In ParentContainer.Controls
            If Not ctl Is IgnoreControl Then
                ctl.Enabled = Enabled
            End If
        Next
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' Clears the selection so that only the failing row is highlighted.
        DataGridView1.ClearSelection()
        For Each dr As DataGridViewRow In DataGridView1.Rows
            ' Validation stops at the first bad ticked row, and nothing is saved until every row
            ' passes.
            If dr.Cells(2).FormattedValue = True Then
                If String.IsNullOrEmpty(dr.Cells(3).FormattedValue) Then
                    MessageBox.Show("Please select a Printer for the document '" & dr.Cells(1).FormattedValue & "'")
                    dr.Selected = True
                    Exit Sub
                ElseIf String.IsNullOrEmpty(dr.Cells(4).FormattedValue) Then
                    MessageBox.Show("Please enter a Print Qty for the document '" & dr.Cells(1).FormattedValue & "'")
                    dr.Selected = True
                    Exit Sub
                ElseIf Not IsNumeric(dr.Cells(4).FormattedValue) Then
                    MessageBox.Show("Print Qty must be a valid number for the document '" & dr.Cells(1).FormattedValue & "'")
                    dr.Selected = True
                    Exit Sub
                Else
                    ' Stores the integer back into the cell; CInt rounds, so "2.6" becomes 3, and
                    ' "0.4" becomes 0 and is then rejected.
                    dr.Cells(4).Value = CInt(dr.Cells(4).FormattedValue)
                    If CInt(dr.Cells(4).FormattedValue) <= 0 Then
                        MessageBox.Show("Print Qty must be greater than zero for the document '" & dr.Cells(1).FormattedValue & "'")
                        dr.Selected = True
                        Exit Sub
                    End If
                End If
            End If
        Next
        ' Runs only after every row passes: all of this computer's options are deleted and only
        ' the ticked rows are added back.
        Paperwork.WhatToPrint.Delete(My.Computer.Name, Nothing)
        For Each dr As DataGridViewRow In DataGridView1.Rows
            If dr.Cells(2).FormattedValue = True Then
                Paperwork.WhatToPrint.Add(dr.Cells(0).FormattedValue, My.Computer.Name, dr.Cells(3).FormattedValue, dr.Cells(4).FormattedValue, Nothing)
            End If
        Next
        ' Two flags are saved by config key, while the Z report flag is set through its property.
        Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_TILL_RECEIPT", IIf(cbTillReceipt.Checked, "True", "False"), True, Nothing)
        Config.EPOS.PrintAutoPrintZReport = cbPrintZReport.Checked
        Config.SetConfigValue("EPOS_ASK_USER_WHAT_TO_PRINT", IIf(cbAskWhatToPrint.Checked, "True", "False"), True, Nothing)
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Function DefaultPrinterName() As String
        Dim oPS As New Printing.PrinterSettings
        Try
            ' Gives the name from a new PrinterSettings, or an empty string if reading it fails.
            DefaultPrinterName = oPS.PrinterName
        Catch
            DefaultPrinterName = ""
        Finally
            oPS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' False while the form loads; Shown sets it True.
    ''' </summary>
    Private _Initialised As Boolean = False

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' For example, ticking a row whose quantity is 0 sets the quantity to 1, so it passes the
        ' OK check.
        If _Initialised AndAlso e.ColumnIndex = 2 AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue = True Then
            If DataGridView1.Rows(e.RowIndex).Cells(4).Value = 0 Then
                DataGridView1.Rows(e.RowIndex).Cells(4).Value = 1
            End If
        End If
    End Sub

    Private Sub frmToolsOptionsPOSAdvancedPrint_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        _Initialised = True
    End Sub

    ' Grid of options edited then saved when OK button clicked
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If _Initialised Then
            ' A tick box change normally commits only when the cell is left; committing now raises
            ' CellValueChanged at once.
            If TypeOf (DataGridView1.CurrentCell) Is DataGridViewCheckBoxCell Then
                DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
End Class
