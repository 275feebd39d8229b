Partial Class frmCustomers
        Inherits System.Windows.Forms.Form

        Friend WithEvents pnBottom As System.Windows.Forms.Panel
        Friend WithEvents spBottom As System.Windows.Forms.Splitter

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents CustomersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewCustomersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
End Class
