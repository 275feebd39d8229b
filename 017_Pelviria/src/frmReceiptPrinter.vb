' Prints a plain-text receipt, optionally topped by a logo bitmap, to the printer named in
' IXTETOR.Config.EPOS. The form is configured through its public fields before it loads. On load
' it checks the text and the printer, then either prints at once and closes or stays open as a
' zoomable preview. Each page is drawn into an off-screen 300 dpi bitmap inside the page margins,
' and that bitmap is copied onto the printer graphics. GetPrinterCaps separately reads device
' pixel metrics through gdi32.
Imports System.Drawing.Printing

Public Class frmReceiptPrinter
    ''' <summary>
    ''' When False, the form hides itself, prints on load and closes without user interaction.
    ''' </summary>
    Public PrintPreview As Boolean = True
    Public ReceiptText As String = String.Empty
    Public SuppressLogo As Boolean = False

    ''' <summary>
    ''' Holds device-pixel metrics for one printer handle, filled by GetPrinterCaps; the right and
    ''' bottom margins are derived rather than queried.
    ''' </summary>
    Private Class PrinterCaps
        Public dpiX, dpiY As Integer      'Pixels per inch
        Public MarginLeft As Integer      'Unprintable space at the left of the paper
        Public MarginRight As Integer     'Unprintable space at the right of the paper
        Public MarginTop As Integer       'Unprintable space at the top of the paper
        Public MarginBottom As Integer    'Unprintable space at the bottom of the paper
        Public PrintAreaHorz As Integer   'The horizontal size of the printable area of the paper
        Public PrintAreaVert As Integer   'The vertical size of the printable area of the paper
        Public PhysHeight As Integer      'Total physical height of the paper (Includes Unprintables)
        Public PhysWidth As Integer       'Total physical width of the paper (Includes Unprintables)
    End Class

    'Win32 API values for GetDeviceCaps
    Private Const HORZRES As Integer = 8
    Private Const VERTRES As Integer = 10
    Private Const LOGPIXELSX As Integer = 88
    Private Const LOGPIXELSY As Integer = 90
    Private Const PHYSICALWIDTH As Integer = 110
    Private Const PHYSICALHEIGHT As Integer = 111
    Private Const PHYSICALOFFSETX As Integer = 112
    Private Const PHYSICALOFFSETY As Integer = 113

    'Win32 API Function Declarations
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' The form closes after this whether the dialog was cancelled or printing went ahead.
        If PrintDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
            ' Margins are in hundredths of an inch, so 15 gives 0.15 inch on each side, the same
            ' as the value set on load.
            Dim myMargins As New System.Drawing.Printing.Margins(15, 15, 15, 15)
            PrintDocument1.DefaultPageSettings.Margins = myMargins
            PrintDocument1.Print()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renders the whole receipt as a single page. Text that runs below the bitmap height is
    ''' clipped, because HasMorePages is never set.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim dpi As Integer = 300

        ' MarginBounds is in hundredths of an inch, so the bitmap is sized in 300 dpi pixels: a
        ' width of 280 (2.8 inches) gives 280 * 300 / 100 = 840 pixels.
        Dim bmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(CInt(e.MarginBounds.Width * dpi / 100), _
                CInt(e.MarginBounds.Height * dpi / 100))

        ' With the resolution stamped at 300 dpi, the later DrawImage scales the 840 pixels back
        ' to 2.8 inches on paper, and 8-point text drawn on it keeps its true point size.
        bmp.SetResolution(dpi, dpi)

        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
        g.Clear(Color.White)
        Dim logoheight As Integer = 0

        Dim img As Bitmap = Nothing

        ' A logo load failure only shows a message. Printing still continues with logoheight at 0,
        ' so the text starts at the top of the page.
        If IXTETOR.Config.EPOS.ReceiptPrintLogo AndAlso Not SuppressLogo Then
            Dim logofile As String = Application.StartupPath & "\images\EPOSReceiptLogo.bmp"
            Try
                img = New Bitmap(logofile)
                logoheight = img.Height
                ' The logo is enlarged 1.65 times from its pixel size.
                g.DrawImage(img, New Rectangle(0, 0, CInt(img.Width * 1.65), CInt(img.Height * 1.65)), _
                            New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)

            Catch exc As Exception
                MessageBox.Show("Could not load the receipt logo image from '" & logofile & "'" & vbCrLf & vbCrLf & _
                                "Please make sure the image named EPOSReceiptLogo.bmp exists at this location.", _
                                "Missing Receipt Logo Image", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' A monospaced font keeps any column alignment built into ReceiptText with spaces.
        Using receiptFont As New Font("Courier New", 8)
            g.DrawString(Me.ReceiptText, _
                         receiptFont, _
                         Brushes.Black, 0, CSng(logoheight * 1.8))
        End Using
        e.Graphics.DrawImage(bmp, e.MarginBounds.Left, e.MarginBounds.Top)

        ' The bitmap and its Graphics are released only after the copy to e.Graphics, since that
        ' copy reads the bitmap.
        g.Dispose()
        bmp.Dispose()
        If img IsNot Nothing Then img.Dispose()

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs)
        PrintPreviewDialog1.ShowDialog()

    End Sub

    Private Sub frmReceiptPrinter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Empty text stops loading before any printer work, and the form closes whatever the
        ' PrintPreview setting.
        If String.IsNullOrEmpty(ReceiptText) Then
            MessageBox.Show("ReceiptText cannot be empty.", "No Receipt Text", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Return
        End If

        If Not PrintPreview Then
            Me.Visible = False
        End If

        Dim printerSettings As New PrinterSettings
        printerSettings.PrinterName = IXTETOR.Config.EPOS.ReceiptPrinterName

        ' If the printer is invalid in preview mode, the form stays open without the printer
        ' settings applied. Otherwise it closes.
        If Not printerSettings.IsValid Then
            MessageBox.Show("Error retrieving settings for printer " & IXTETOR.Config.EPOS.ReceiptPrinterName & ".", "Printer Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not PrintPreview Then Me.Close()
            Return
        End If

        PrintDocument1.PrinterSettings = printerSettings

        ' 1.25 is the same value set by ToolStripMenuItem6.
        PrintPreviewControl1.Zoom = 1.25

        ' The print dialog opens on the configured receipt printer so the toolbar print path
        ' defaults to it.
        PrintDialog1.PrinterSettings.PrinterName = IXTETOR.Config.EPOS.ReceiptPrinterName

        Dim myMargins As New System.Drawing.Printing.Margins(15, 15, 15, 15)
        PrintDocument1.DefaultPageSettings.Margins = myMargins


        If Not PrintPreview Then
            ' Print raises PrintPage synchronously, so the form can close straight after it.
            PrintDocument1.Print()
            Me.Close()
        End If

    End Sub

#Region " Zoom - Menu items "

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Me.PrintPreviewControl1.Zoom = 5.0
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Me.PrintPreviewControl1.Zoom = 2.0
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        Me.PrintPreviewControl1.Zoom = 1.5
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Me.PrintPreviewControl1.Zoom = 1.25
    End Sub
    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        Me.PrintPreviewControl1.Zoom = 1.0
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        Me.PrintPreviewControl1.Zoom = 0.5
    End Sub

    ''' <summary>
    ''' Makes the zoom items act as a radio group. Unchecking another item raises this handler again
    ''' for that item, but its Checked is then False, so the loop does not recurse further.
    ''' </summary>
    Private Sub ToolStripMenuItem3_CheckedChanged(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.CheckedChanged, _
        ToolStripMenuItem4.CheckedChanged, _
        ToolStripMenuItem5.CheckedChanged, _
        ToolStripMenuItem6.CheckedChanged, _
        ToolStripMenuItem7.CheckedChanged, _
        ToolStripMenuItem8.CheckedChanged

        If CType(sender, ToolStripMenuItem).Checked Then

            For Each tsmi As ToolStripMenuItem In Me.ToolStripDropDownButton1.DropDownItems
                If tsmi IsNot sender Then
                    If tsmi.Checked Then
                        tsmi.Checked = False
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Each value is a GetDeviceCaps reading in device pixels for the given printer handle.
    ''' Dividing a value by dpi gives inches.
    ''' </summary>
    Private Function GetPrinterCaps(ByVal PrinterHdc As IntPtr) As PrinterCaps
        Dim pcp As PrinterCaps
        Dim Temp As String

        'Get the Pixels per inch divide by the GetDeviceCaps() function.

        pcp = New PrinterCaps

        'Pixels per inch X and Y
        pcp.dpiX = CInt(GetDeviceCaps(PrinterHdc, LOGPIXELSX))
        Temp = "Pixels X: " & pcp.dpiX & " dpi"

        pcp.dpiY = CInt(GetDeviceCaps(PrinterHdc, LOGPIXELSY))
        Temp = Temp & vbCrLf & "Pixels Y: " & pcp.dpiY & " dpi"

        'Printable area X and Y
        pcp.MarginLeft = CInt(GetDeviceCaps(PrinterHdc, PHYSICALOFFSETX))
        Temp = Temp & vbCrLf & "Unprintable space on left: " & pcp.MarginLeft & " pixels = " & pcp.MarginLeft / pcp.dpiX & " inches"

        pcp.PrintAreaHorz = CInt(GetDeviceCaps(PrinterHdc, HORZRES))
        Temp = Temp & vbCrLf & "Printable space (Horizontal): " & pcp.PrintAreaHorz & " pixels = " & pcp.PrintAreaHorz / pcp.dpiX & " inches"

        pcp.PrintAreaVert = CInt(GetDeviceCaps(PrinterHdc, VERTRES))
        Temp = Temp & vbCrLf & "Printable space (Vertical): " & pcp.PrintAreaVert & " pixels = " & pcp.PrintAreaVert / pcp.dpiY & " inches"

        pcp.PhysWidth = CInt(GetDeviceCaps(PrinterHdc, PHYSICALWIDTH))
        Temp = Temp & vbCrLf & "Total space (Horizontal): " & pcp.PhysWidth & " pixels = " & pcp.PhysWidth / pcp.dpiX & " inches"

        ' Right margin is what remains of the physical width. For example, 2480 total minus 2400
        ' printable minus 40 left gives 40 pixels.
        pcp.MarginRight = pcp.PhysWidth - pcp.PrintAreaHorz - pcp.MarginLeft
        Temp = Temp & vbCrLf & "Unprintable space on right: " & pcp.MarginRight & " pixels = " & pcp.MarginRight / pcp.dpiX & " inches"

        pcp.PhysHeight = CInt(GetDeviceCaps(PrinterHdc, PHYSICALHEIGHT))
        Temp = Temp & vbCrLf & "Total space (Vertical): " & pcp.PhysHeight & " pixels = " & pcp.PhysHeight / pcp.dpiY & " inches"

        pcp.MarginTop = CInt(GetDeviceCaps(PrinterHdc, PHYSICALOFFSETY))
        ' Bottom margin is derived from the height in the same way as the right margin.
        pcp.MarginBottom = pcp.PhysHeight - pcp.PrintAreaVert - pcp.MarginTop
        Temp = Temp & vbCrLf & "Unprintable space on bottom: " & pcp.MarginBottom & " pixels = " & pcp.MarginBottom / pcp.dpiY & " inches"

        Return pcp
    End Function
#End Region

End Class
