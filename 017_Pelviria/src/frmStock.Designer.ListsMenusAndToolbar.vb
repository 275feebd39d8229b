Partial Class frmStock
    Inherits Pelviria.Classes.DpiAwareForm

    ''' <summary>
    ''' Each field is declared WithEvents, so any frmStock method whose Handles clause names it is
    ''' attached when the field is assigned and detached if the field is reassigned. Until a field
    ''' is assigned it is Nothing, and handlers for it do not run.
    ''' </summary>
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents TreeViewPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' Unlike its neighbours, this field is Protected Friend, so subclasses of frmStock in other
    ''' assemblies can reach this list too. Its type is a class nested in frmStock, written with
    ''' Global so the name lookup starts at the root namespace.
    ''' </summary>
    Protected Friend WithEvents ListView1 As Global.Pelviria.frmStock.listview_NoFlicker
    ''' <summary>
    ''' The tree's type is also a class nested in frmStock, named through Global in the same way.
    ''' </summary>
    Friend WithEvents tvItemTypes As Global.Pelviria.frmStock.TreeViewNoFlicker
    Friend WithEvents TreeViewImages16 As System.Windows.Forms.ImageList
    Friend WithEvents cbxDiscontinued As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ToolStripItem can belong to only one ToolStrip at a time, so each context menu needs its
    ''' own item fields. Here the tsTv items and the tsLv items play that role.
    ''' </summary>
    Friend WithEvents cxtTreeView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsTvMenuItem_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cxtListView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsLvMenuItem_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsLvMenuItem_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsLvMenuItem_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsTvMenuItem_NewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsTvMenuItem_NewSubItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsTvMenuItem_Delete As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The MenuStrip and the ToolStrip further down are separate strips, so neither can share an
    ''' item object with the other.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditItemType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectedItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewItemType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewItemSubType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowDiscountedItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewStockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditItemSubType As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripButton and ToolStripMenuItem both raise Click, so one handler can list a button and
    ''' a menu item together in its Handles clause.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAddItemType As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAddItemSubType As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRenameItemType As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDeleteItemType As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator

End Class
