' Lets a till user choose which configured customer and order documents to print for one order,
' then prints them. On load, one option control is added to the panel for each document the
' paperwork list returns, using this computer's what-to-print settings. When OK is pressed,
' PrintSelection checks every enabled option for permission and an installed printer, gathers the
' problems into one prompt the user may cancel, and marks the order invoiced when a printable
' invoice document remains. The first loop only clears each control's CanPrint flag, and the
' second loop prints just the controls still flagged.
Imports IXTETOR

Public Class frmPOSPrint
    ''' <summary>
    ''' Both {0} placeholders take the same format argument, so one value names the document kind
    ''' twice.
    ''' </summary>
    Dim _GenericPrinterWarning As String = "No printer has been setup for printing {0}s." & vbCrLf & vbCrLf & "Go to Tools->Options->Point of Sale->Printing->Advanced Print Options and select a printer for {0} printing."
    ''' <summary>
    ''' Invoice reports receive this number directly, and all other reports receive the order's
    ''' customer id instead.
    ''' </summary>
    Public Property OrderNo As Integer = 0

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The dialog closes with OK only when printing went ahead; cancelling the problem prompt
        ' leaves it open.
        If PrintSelection() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Public Function PrintSelection() As Boolean
        Dim documentsToPrint As Integer = 0
        Dim problemList As String = String.Empty

        Dim invoice = 0
        For Each ctl In Me.pnPrintOptions.Controls
            ' DirectCast throws if the panel ever holds a control of another type.
            Dim postPrintctl = DirectCast(ctl, uscPOSWhatToPrintOption)
            If Not postPrintctl.PrintEnabled Then
                postPrintctl.CanPrint = False
            Else
                'check permissions
                Dim pid As String = Paperwork.PermissionMnemonic(postPrintctl.ReportId, Nothing)
                ' Both checks run even if the first fails, so one document can add two entries to
                ' the message.
                If Not Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, pid) Then
                    If Not String.IsNullOrEmpty(problemList) Then problemList += vbCrLf & vbCrLf
                    problemList += "You do not have permission to print the document '" + postPrintctl.DocumentName + "', this document will not be printed."
                    postPrintctl.CanPrint = False
                End If

                'check printer still exists (port could be changed etc..)
                If Not PrinterExists(postPrintctl.PrinterName) Then
                    If Not String.IsNullOrEmpty(problemList) Then problemList += vbCrLf & vbCrLf
                    problemList += "The printer specified ('" + postPrintctl.PrinterName + "') for the document '" + postPrintctl.DocumentName + "' could not be found, this document will not be printed."
                    postPrintctl.CanPrint = False
                End If

                ' This runs after both checks, so an invoice document that was rejected never
                ' marks the order as invoiced.
                If postPrintctl.CanPrint AndAlso Paperwork.Report(postPrintctl.ReportId, Nothing).ReportTypeId = 3 Then invoice = 1 'this document prints an invoice
            End If
        Next

        If Not String.IsNullOrEmpty(problemList) Then
            ' Cancel stops here, before the order is updated or anything prints; OK carries on
            ' with the documents that passed.
            If PelviriaDlg.Show("One or more documents could not be printed:" & vbCrLf & vbCrLf + problemList, "Print Problems", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, "POSAdvancedPrintProblemsPrompt", False, True, Nothing, "") = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
        End If

        'print those that we can
        If invoice = 1 Then '#5311 
            ' This runs once, before any report form opens, however many invoice documents are
            ' selected.
            Orders.UpdatePosOrderInvoiced(OrderNo, Nothing)
        End If

        For Each postPrintctl In Me.pnPrintOptions.Controls
            If DirectCast(postPrintctl, uscPOSWhatToPrintOption).CanPrint Then
                Dim reportType = CInt(Paperwork.Report(DirectCast(postPrintctl, uscPOSWhatToPrintOption).ReportId, Nothing).ReportTypeId)
                Dim idList As New List(Of Integer)
                ' For example, with OrderNo 120 an invoice report gets the list [120], and any
                ' other report gets the list holding that order's customer id.
                If reportType = 3 Then
                    idList.Add(OrderNo)
                Else
                    idList.Add(Orders.CustomerId(OrderNo, Nothing))
                End If
                Dim frm As New frmPelviriaReportForm(idList, DirectCast(postPrintctl, uscPOSWhatToPrintOption).ReportId, Nothing, DirectCast(postPrintctl, uscPOSWhatToPrintOption).PrintCopies, False, False, DirectCast(postPrintctl, uscPOSWhatToPrintOption).PrinterName, Nothing) With {.ReportType = CType(reportType, Paperwork.ReportTypes)}
                frm.Show()
            End If
        Next
        ' True is returned even when every document was dropped.
        Return True
    End Function

    Private Function PrinterExists(ByVal PrinterName As String) As Boolean
        ' Returns False when no installed printer name matches, including when no printers are
        ' installed.
        For Each p In Printing.PrinterSettings.InstalledPrinters
            If CType(p, String) = PrinterName Then Return True
        Next
        Return False
    End Function

    Public Sub EPOSPrintLoad()
        cbPrintTillReceipt.Checked = Config.EPOS.PrintAutoPrintTillReceipt
        For Each doc As Paperwork.CustomerAndOrdersListView In Paperwork.ListCustomerAndOrders(Nothing)
            Dim ctl As New uscPOSWhatToPrintOption
            ctl.ReportId = doc.PaperworkId
            ctl.DocumentName = doc.PaperworkName
            ' The settings are keyed by this computer's name; Nothing means the document is not
            ' set up here, so it is shown disabled with zero copies.
            Dim wtp As db.ReportsPOSWhatToPrint = Paperwork.WhatToPrint.Paperwork(doc.PaperworkId, My.Computer.Name, Nothing)
            If wtp Is Nothing Then
                ctl.PrintEnabled = False
                ctl.PrintCopies = 0
            Else
                ctl.PrintEnabled = True
                ctl.PrintCopies = wtp.PrintQty.Value
                ctl.PrinterName = wtp.DefaultPrinterName
            End If
            pnPrintOptions.Controls.Add(ctl)
            ctl.Dock = DockStyle.Top
            ' Docked controls lay out from the back of the z-order, so bringing each new one to
            ' the front stacks the documents top to bottom in list order.
            ctl.BringToFront()
        Next
    End Sub

    Private Sub frmPOSPrint_Load(sender As Object, e As EventArgs) Handles Me.Load
        EPOSPrintLoad()
    End Sub
End Class
