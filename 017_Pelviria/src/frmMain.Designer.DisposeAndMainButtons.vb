Partial Class frmMain
    Inherits Classes.DpiAwareForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Releases the designer-owned components, then always hands off to the base form's Dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not from the finalizer; the tool
        ' tip, image lists and welcome-delay timer are created with this container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's own handle and child controls are freed
        ' even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConnectionManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFinanceReportCustomerStatements As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFinanceReportSalesChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenvaTraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PelviriaECommerceManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFinanceReportLoyaltyPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BulkCustomerStatementsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BulkInvoicingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Starts hidden; its four report items sit under it in the Finance reports menu.
    ''' </summary>
    Friend WithEvents PaymentSenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Clicking this awaits the end-of-day card report and then runs the cash-back transfer, even
    ''' if the report failed.
    ''' </summary>
    Friend WithEvents EndOfDayReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BankingReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When a debugger is attached, clicking its first panel copies the four-part application
    ''' version to the clipboard.
    ''' </summary>
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents btnPurchases As AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton
    Friend WithEvents sbpUsername As System.Windows.Forms.StatusBarPanel
    Friend WithEvents btnCustomers As AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton
    Friend WithEvents btnStock As AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton
    Friend WithEvents btnOrders As AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnAccounts As AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton
    ''' <summary>
    ''' Set to fire every 3,600,000 ms (one hour), with Elapsed marshalled onto this form's thread.
    ''' </summary>
    Friend WithEvents Timer1 As System.Timers.Timer

End Class
