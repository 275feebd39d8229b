Partial Class frmStock
    Inherits Classes.DpiAwareForm
    Implements MessageBus.IMessageBusSubscriber

    ''' <summary>
    ''' Because these fields are declared WithEvents, a Handles clause naming one of them attaches
    ''' to whatever object is assigned to it, and reassigning the field moves those handlers to the
    ''' new object.
    ''' </summary>
    Friend WithEvents tsbAddNewStockItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEditStockItem As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripDropDownButton opens its DropDownItems when clicked, so each print choice is a
    ''' child item rather than this button's own click.
    ''' </summary>
    Friend WithEvents tsbPrintStockLabels As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cbShowDiscontinued As CheckBox
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents tslShowDiscontinued As ToolStripLabel
    ''' <summary>
    ''' One ToolTip component can serve many controls, with each control's text set through
    ''' SetToolTip.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tsLvMenuItem_Publish As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents tsTvMenuItem_MarginMarkup As ToolStripMenuItem
    Friend WithEvents tsbDeleteProducts As ToolStripButton
    Friend WithEvents DeleteProductToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents CustomiseColumnsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewProductToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    ''' <summary>
    ''' A ToolStripTextBox hosts an ordinary TextBox, which its TextBox property exposes when the
    ''' toolbar wrapper lacks a needed member.
    ''' </summary>
    Friend WithEvents txtSearch As ToolStripTextBox
    Friend WithEvents tsbSearch As ToolStripButton
    Friend WithEvents tsbResetSearch As ToolStripButton
    ''' <summary>
    ''' A StatusBarPanel belongs to the older StatusBar control, not to StatusStrip, and is a
    ''' component rather than a Control.
    ''' </summary>
    Friend WithEvents StatusBarPanel1 As StatusBarPanel
    ''' <summary>
    ''' This is the Windows Forms timer, so Tick runs on the UI thread and may touch controls
    ''' directly, but it cannot fire while that thread is busy.
    ''' </summary>
    Friend WithEvents timNodeExpander As System.Windows.Forms.Timer
    Friend WithEvents pnApplyPublishing As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnPublishProducts As Button
    Friend WithEvents btnDiscardPublishingChanges As Button
    Friend WithEvents CopySelectedProductToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsbCopyProducts As ToolStripButton
    Friend WithEvents tslShowOnlyInStock As ToolStripLabel
    Friend WithEvents cbShowInStock As CheckBox
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents pnInfoPane As Panel
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents tsbShowInfoPane As ToolStripButton
    Friend WithEvents pnNotes As Panel
    Friend WithEvents txtNotes As TextBox
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents pnCustomerLowerRight As Panel
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tpHistory As TabPage
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    ''' <summary>
    ''' A Splitter resizes the control docked just before it on the same edge, so the docking order
    ''' decides which panel it resizes.
    ''' </summary>
    Friend WithEvents Splitter3 As Splitter
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents PleaseWaitMenuLoadingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PleaseWaitMenuLoadingToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PleaseWaitMenuLoadingToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents PleaseWaitMenuLoadingToolStripMenuItem3 As ToolStripMenuItem
End Class
