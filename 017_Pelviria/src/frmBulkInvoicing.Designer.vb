<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBulkInvoicing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBulkInvoicing))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.cbAutoInvoiced = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbPaperwork = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.pnWaitForData = New System.Windows.Forms.Panel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.dgvBulkInvoicing = New System.Windows.Forms.DataGridView()
        Me.lblTotalDue = New System.Windows.Forms.Label()
        Me.lblInvoiceTotal = New System.Windows.Forms.Label()
        Me.pnSelectAll = New System.Windows.Forms.Panel()
        Me.cbSendEmail = New System.Windows.Forms.CheckBox()
        Me.cbPrintPrinting = New System.Windows.Forms.CheckBox()
        Me.cbPrintDMS = New System.Windows.Forms.CheckBox()
        Me.lblSelectAll = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.pnWaitForData.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBulkInvoicing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnSelectAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTotalDue)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblInvoiceTotal)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnSelectAll)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnOK)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Size = New System.Drawing.Size(984, 351)
        Me.SplitContainer1.SplitterDistance = 278
        Me.SplitContainer1.TabIndex = 1
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.PelviriaHelpButton1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cbAutoInvoiced)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnWaitForData)
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvBulkInvoicing)
        Me.SplitContainer2.Size = New System.Drawing.Size(984, 278)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 2
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://www.helpcentre.example/Help/finance_bulk_invoicing"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(962, 5)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 13
        Me.PelviriaHelpButton1.TabStop = False
        '
        'cbAutoInvoiced
        '
        Me.cbAutoInvoiced.AutoSize = True
        Me.cbAutoInvoiced.BackColor = System.Drawing.Color.Transparent
        Me.cbAutoInvoiced.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbAutoInvoiced.Checked = True
        Me.cbAutoInvoiced.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoInvoiced.Location = New System.Drawing.Point(548, 6)
        Me.cbAutoInvoiced.Name = "cbAutoInvoiced"
        Me.cbAutoInvoiced.Size = New System.Drawing.Size(15, 14)
        Me.cbAutoInvoiced.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.cbAutoInvoiced, "Show or hide discontinued products")
        Me.cbAutoInvoiced.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tscbPaperwork, Me.ToolStripLabel2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(183, 22)
        Me.ToolStripLabel1.Text = "Choose which paperwork to print"
        '
        'tscbPaperwork
        '
        Me.tscbPaperwork.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbPaperwork.Name = "tscbPaperwork"
        Me.tscbPaperwork.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(232, 22)
        Me.ToolStripLabel2.Text = "Automatically mark each order as invoiced"
        '
        'pnWaitForData
        '
        Me.pnWaitForData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnWaitForData.Controls.Add(Me.LinkLabel1)
        Me.pnWaitForData.Controls.Add(Me.Label2)
        Me.pnWaitForData.Controls.Add(Me.Label1)
        Me.pnWaitForData.Controls.Add(Me.PictureBox1)
        Me.pnWaitForData.Location = New System.Drawing.Point(25, 21)
        Me.pnWaitForData.Name = "pnWaitForData"
        Me.pnWaitForData.Size = New System.Drawing.Size(183, 83)
        Me.pnWaitForData.TabIndex = 1
        Me.pnWaitForData.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabel1.Location = New System.Drawing.Point(81, 50)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(40, 13)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(81, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Please wait..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(81, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Getting Data"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Rotating_e
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(49, 51)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'dgvBulkInvoicing
        '
        Me.dgvBulkInvoicing.AllowUserToAddRows = False
        Me.dgvBulkInvoicing.AllowUserToDeleteRows = False
        Me.dgvBulkInvoicing.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvBulkInvoicing.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBulkInvoicing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBulkInvoicing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBulkInvoicing.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvBulkInvoicing.Location = New System.Drawing.Point(0, 0)
        Me.dgvBulkInvoicing.MultiSelect = False
        Me.dgvBulkInvoicing.Name = "dgvBulkInvoicing"
        Me.dgvBulkInvoicing.RowHeadersVisible = False
        Me.dgvBulkInvoicing.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvBulkInvoicing.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBulkInvoicing.Size = New System.Drawing.Size(984, 249)
        Me.dgvBulkInvoicing.TabIndex = 2
        '
        'lblTotalDue
        '
        Me.lblTotalDue.Location = New System.Drawing.Point(481, 8)
        Me.lblTotalDue.Name = "lblTotalDue"
        Me.lblTotalDue.Size = New System.Drawing.Size(95, 21)
        Me.lblTotalDue.TabIndex = 0
        Me.lblTotalDue.Text = "0.00"
        '
        'lblInvoiceTotal
        '
        Me.lblInvoiceTotal.Location = New System.Drawing.Point(381, 8)
        Me.lblInvoiceTotal.Name = "lblInvoiceTotal"
        Me.lblInvoiceTotal.Size = New System.Drawing.Size(94, 21)
        Me.lblInvoiceTotal.TabIndex = 0
        Me.lblInvoiceTotal.Text = "0.00"
        '
        'pnSelectAll
        '
        Me.pnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnSelectAll.Controls.Add(Me.cbSendEmail)
        Me.pnSelectAll.Controls.Add(Me.cbPrintPrinting)
        Me.pnSelectAll.Controls.Add(Me.cbPrintDMS)
        Me.pnSelectAll.Controls.Add(Me.lblSelectAll)
        Me.pnSelectAll.Controls.Add(Me.ShapeContainer1)
        Me.pnSelectAll.Location = New System.Drawing.Point(675, 3)
        Me.pnSelectAll.Name = "pnSelectAll"
        Me.pnSelectAll.Size = New System.Drawing.Size(297, 21)
        Me.pnSelectAll.TabIndex = 3
        '
        'cbSendEmail
        '
        Me.cbSendEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cbSendEmail.AutoSize = True
        Me.cbSendEmail.Location = New System.Drawing.Point(72, 4)
        Me.cbSendEmail.Name = "cbSendEmail"
        Me.cbSendEmail.Size = New System.Drawing.Size(15, 14)
        Me.cbSendEmail.TabIndex = 3
        Me.cbSendEmail.UseVisualStyleBackColor = True
        '
        'cbPrintPrinting
        '
        Me.cbPrintPrinting.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cbPrintPrinting.AutoSize = True
        Me.cbPrintPrinting.Location = New System.Drawing.Point(257, 4)
        Me.cbPrintPrinting.Name = "cbPrintPrinting"
        Me.cbPrintPrinting.Size = New System.Drawing.Size(15, 14)
        Me.cbPrintPrinting.TabIndex = 5
        Me.cbPrintPrinting.UseVisualStyleBackColor = True
        '
        'cbPrintDMS
        '
        Me.cbPrintDMS.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cbPrintDMS.AutoSize = True
        Me.cbPrintDMS.Location = New System.Drawing.Point(167, 4)
        Me.cbPrintDMS.Name = "cbPrintDMS"
        Me.cbPrintDMS.Size = New System.Drawing.Size(15, 14)
        Me.cbPrintDMS.TabIndex = 4
        Me.cbPrintDMS.UseVisualStyleBackColor = True
        '
        'lblSelectAll
        '
        Me.lblSelectAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSelectAll.AutoSize = True
        Me.lblSelectAll.Location = New System.Drawing.Point(3, 4)
        Me.lblSelectAll.Name = "lblSelectAll"
        Me.lblSelectAll.Size = New System.Drawing.Size(50, 13)
        Me.lblSelectAll.TabIndex = 2
        Me.lblSelectAll.Text = "Select all"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(297, 21)
        Me.ShapeContainer1.TabIndex = 7
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.Silver
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 186
        Me.LineShape2.X2 = 250
        Me.LineShape2.Y1 = 10
        Me.LineShape2.Y2 = 10
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.Silver
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 91
        Me.LineShape1.X2 = 158
        Me.LineShape1.Y1 = 10
        Me.LineShape1.Y2 = 10
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(814, 34)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(895, 34)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmBulkInvoicing
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(984, 351)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 250)
        Me.Name = "frmBulkInvoicing"
        Me.Text = "Bulk Invoicing"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnWaitForData.ResumeLayout(False)
        Me.pnWaitForData.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBulkInvoicing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnSelectAll.ResumeLayout(False)
        Me.pnSelectAll.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblSelectAll As System.Windows.Forms.Label
    Friend WithEvents pnSelectAll As System.Windows.Forms.Panel
    Friend WithEvents cbPrintPrinting As System.Windows.Forms.CheckBox
    Friend WithEvents cbPrintDMS As System.Windows.Forms.CheckBox
    Friend WithEvents cbSendEmail As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTotalDue As System.Windows.Forms.Label
    Friend WithEvents lblInvoiceTotal As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbPaperwork As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents pnWaitForData As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents cbAutoInvoiced As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents dgvBulkInvoicing As System.Windows.Forms.DataGridView
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape

End Class
