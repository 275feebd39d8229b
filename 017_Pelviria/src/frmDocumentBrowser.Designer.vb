<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocumentBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocumentBrowser))
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnDocumentAddFolder = New System.Windows.Forms.ToolStripButton()
        Me.btnDocumentAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpenFolderInWindows = New System.Windows.Forms.ToolStripButton()
        Me.btnCopyFolderPath = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.lvDocuments = New Pelviria.frmDocumentBrowser.listview_NoFlicker()
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cxmDocumentsListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenContainingFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFolderPathToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilDocumentList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnDocumentsNoFolder = New System.Windows.Forms.Panel()
        Me.lblDocumentsNoFolder = New System.Windows.Forms.Label()
        Me.lblNothingSelected = New System.Windows.Forms.Label()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip2.SuspendLayout()
        Me.cxmDocumentsListView.SuspendLayout()
        Me.pnDocumentsNoFolder.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDocumentAddFolder, Me.btnDocumentAdd, Me.ToolStripSeparator1, Me.btnOpenFolderInWindows, Me.btnCopyFolderPath, Me.ToolStripSeparator2, Me.btnDelete})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(674, 25)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnDocumentAddFolder
        '
        Me.btnDocumentAddFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDocumentAddFolder.Enabled = False
        Me.btnDocumentAddFolder.Image = CType(resources.GetObject("btnDocumentAddFolder.Image"), System.Drawing.Image)
        Me.btnDocumentAddFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDocumentAddFolder.Name = "btnDocumentAddFolder"
        Me.btnDocumentAddFolder.Size = New System.Drawing.Size(23, 22)
        Me.btnDocumentAddFolder.Text = "ToolStripButton1"
        Me.btnDocumentAddFolder.ToolTipText = "Create folder for the selected customer"
        '
        'btnDocumentAdd
        '
        Me.btnDocumentAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDocumentAdd.Enabled = False
        Me.btnDocumentAdd.Image = CType(resources.GetObject("btnDocumentAdd.Image"), System.Drawing.Image)
        Me.btnDocumentAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDocumentAdd.Name = "btnDocumentAdd"
        Me.btnDocumentAdd.Size = New System.Drawing.Size(23, 22)
        Me.btnDocumentAdd.Text = "Add Documents to Folder..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnOpenFolderInWindows
        '
        Me.btnOpenFolderInWindows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenFolderInWindows.Enabled = False
        Me.btnOpenFolderInWindows.Image = CType(resources.GetObject("btnOpenFolderInWindows.Image"), System.Drawing.Image)
        Me.btnOpenFolderInWindows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenFolderInWindows.Name = "btnOpenFolderInWindows"
        Me.btnOpenFolderInWindows.Size = New System.Drawing.Size(23, 22)
        Me.btnOpenFolderInWindows.Text = "Open Documents Folder in Windows"
        '
        'btnCopyFolderPath
        '
        Me.btnCopyFolderPath.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyFolderPath.Enabled = False
        Me.btnCopyFolderPath.Image = CType(resources.GetObject("btnCopyFolderPath.Image"), System.Drawing.Image)
        Me.btnCopyFolderPath.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyFolderPath.Name = "btnCopyFolderPath"
        Me.btnCopyFolderPath.Size = New System.Drawing.Size(23, 22)
        Me.btnCopyFolderPath.Text = "Copy Document Folder Path to Clipboard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Enabled = False
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 22)
        Me.btnDelete.Text = "Delete selected document..."
        '
        'lvDocuments
        '
        Me.lvDocuments.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvDocuments.AllowDrop = True
        Me.lvDocuments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.lvDocuments.ContextMenuStrip = Me.cxmDocumentsListView
        Me.lvDocuments.FullRowSelect = True
        Me.lvDocuments.HideSelection = False
        Me.lvDocuments.Location = New System.Drawing.Point(45, 89)
        Me.lvDocuments.MultiSelect = False
        Me.lvDocuments.Name = "lvDocuments"
        Me.lvDocuments.ShowItemToolTips = True
        Me.lvDocuments.Size = New System.Drawing.Size(561, 98)
        Me.lvDocuments.SmallImageList = Me.ilDocumentList
        Me.lvDocuments.TabIndex = 4
        Me.lvDocuments.UseCompatibleStateImageBehavior = False
        Me.lvDocuments.View = System.Windows.Forms.View.Details
        Me.lvDocuments.Visible = False
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Name"
        Me.ColumnHeader13.Width = 232
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Date Modified"
        Me.ColumnHeader14.Width = 116
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Type"
        Me.ColumnHeader15.Width = 84
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Size"
        Me.ColumnHeader16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader16.Width = 64
        '
        'cxmDocumentsListView
        '
        Me.cxmDocumentsListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.RenameToolStripMenuItem, Me.DeleteToolStripMenuItem1, Me.ToolStripMenuItem3, Me.OpenContainingFolderToolStripMenuItem, Me.CopyFolderPathToClipboardToolStripMenuItem, Me.ToolStripMenuItem1, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.cxmDocumentsListView.Name = "cxmDocumentsListView"
        Me.cxmDocumentsListView.Size = New System.Drawing.Size(235, 170)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.RenameToolStripMenuItem.Text = "&Rename..."
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Image = CType(resources.GetObject("DeleteToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.DeleteToolStripMenuItem1.Text = "&Delete"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(231, 6)
        '
        'OpenContainingFolderToolStripMenuItem
        '
        Me.OpenContainingFolderToolStripMenuItem.Image = CType(resources.GetObject("OpenContainingFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenContainingFolderToolStripMenuItem.Name = "OpenContainingFolderToolStripMenuItem"
        Me.OpenContainingFolderToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.OpenContainingFolderToolStripMenuItem.Text = "Open &Containing Folder"
        '
        'CopyFolderPathToClipboardToolStripMenuItem
        '
        Me.CopyFolderPathToClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyFolderPathToClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyFolderPathToClipboardToolStripMenuItem.Name = "CopyFolderPathToClipboardToolStripMenuItem"
        Me.CopyFolderPathToClipboardToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.CopyFolderPathToClipboardToolStripMenuItem.Text = "Copy &Folder Path to Clipboard"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(231, 6)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Enabled = False
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'ilDocumentList
        '
        Me.ilDocumentList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilDocumentList.ImageSize = New System.Drawing.Size(20, 20)
        Me.ilDocumentList.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnDocumentsNoFolder
        '
        Me.pnDocumentsNoFolder.AllowDrop = True
        Me.pnDocumentsNoFolder.Controls.Add(Me.lblDocumentsNoFolder)
        Me.pnDocumentsNoFolder.Location = New System.Drawing.Point(45, 222)
        Me.pnDocumentsNoFolder.Name = "pnDocumentsNoFolder"
        Me.pnDocumentsNoFolder.Size = New System.Drawing.Size(465, 87)
        Me.pnDocumentsNoFolder.TabIndex = 5
        Me.pnDocumentsNoFolder.Visible = False
        '
        'lblDocumentsNoFolder
        '
        Me.lblDocumentsNoFolder.AllowDrop = True
        Me.lblDocumentsNoFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocumentsNoFolder.Location = New System.Drawing.Point(13, 12)
        Me.lblDocumentsNoFolder.Name = "lblDocumentsNoFolder"
        Me.lblDocumentsNoFolder.Size = New System.Drawing.Size(438, 53)
        Me.lblDocumentsNoFolder.TabIndex = 0
        Me.lblDocumentsNoFolder.Text = "This customer does not have a folder yet. Drag documents here to automatically cre" & _
            "ate their folder, or click the Create Folder button on the toolbar above to manu" & _
            "ally create them a folder."
        '
        'lblNothingSelected
        '
        Me.lblNothingSelected.AutoSize = True
        Me.lblNothingSelected.Location = New System.Drawing.Point(30, 47)
        Me.lblNothingSelected.Name = "lblNothingSelected"
        Me.lblNothingSelected.Size = New System.Drawing.Size(113, 13)
        Me.lblNothingSelected.TabIndex = 6
        Me.lblNothingSelected.Text = "No Customer Selected"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.IncludeSubdirectories = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        '
        'frmDocumentBrowser
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(674, 415)
        Me.Controls.Add(Me.lblNothingSelected)
        Me.Controls.Add(Me.pnDocumentsNoFolder)
        Me.Controls.Add(Me.lvDocuments)
        Me.Controls.Add(Me.ToolStrip2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDocumentBrowser"
        Me.Text = "frmDocumentBrowser"
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.cxmDocumentsListView.ResumeLayout(False)
        Me.pnDocumentsNoFolder.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnDocumentAddFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvDocuments As listview_NoFlicker
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnDocumentsNoFolder As System.Windows.Forms.Panel
    Friend WithEvents lblDocumentsNoFolder As System.Windows.Forms.Label
    Friend WithEvents lblNothingSelected As System.Windows.Forms.Label
    Friend WithEvents cxmDocumentsListView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenContainingFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFolderPathToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ilDocumentList As System.Windows.Forms.ImageList
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents btnOpenFolderInWindows As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyFolderPath As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDocumentAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
