Namespace Accounts
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BulkStatementsForm
    Inherits Classes.DpiAwareForm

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BulkStatementsForm))
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
    Me.tscbPaperwork = New System.Windows.Forms.ToolStripComboBox()
    Me.HelpButtonSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.pnWaitForData = New System.Windows.Forms.Panel()
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.dgvBulkStatements = New System.Windows.Forms.DataGridView()
    Me.pnHeader = New System.Windows.Forms.Panel()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.cbSendEmail = New System.Windows.Forms.CheckBox()
    Me.cbPrintPrinting = New System.Windows.Forms.CheckBox()
    Me.cbPrintDMS = New System.Windows.Forms.CheckBox()
    Me.lblSelectAll = New System.Windows.Forms.Label()
    Me.lblTotalDue = New System.Windows.Forms.Label()
    Me.FooterPanel = New System.Windows.Forms.Panel()
    Me.DataGridPanel = New System.Windows.Forms.Panel()
    CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ToolStrip1.SuspendLayout()
    Me.pnWaitForData.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvBulkStatements, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnHeader.SuspendLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.FooterPanel.SuspendLayout()
    Me.DataGridPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'PelviriaHelpButton1
    '
    Me.PelviriaHelpButton1.HelpTopicUrl = "https://www.pelviria.example/Help/finance_bulk_statements"
    Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
    Me.PelviriaHelpButton1.Location = New System.Drawing.Point(325, 4)
    Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
    Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
    Me.PelviriaHelpButton1.TabIndex = 13
    Me.PelviriaHelpButton1.TabStop = False
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tscbPaperwork, Me.HelpButtonSeparator})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(811, 25)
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
    'HelpButtonSeparator
    '
    Me.HelpButtonSeparator.Name = "HelpButtonSeparator"
    Me.HelpButtonSeparator.Size = New System.Drawing.Size(6, 25)
    '
    'pnWaitForData
    '
    Me.pnWaitForData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnWaitForData.Controls.Add(Me.LinkLabel1)
    Me.pnWaitForData.Controls.Add(Me.Label2)
    Me.pnWaitForData.Controls.Add(Me.Label1)
    Me.pnWaitForData.Controls.Add(Me.PictureBox1)
    Me.pnWaitForData.Location = New System.Drawing.Point(524, 66)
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
    Me.LinkLabel1.Size = New System.Drawing.Size(43, 15)
    Me.LinkLabel1.TabIndex = 6
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Text = "Cancel"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(81, 33)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(74, 15)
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
    'dgvBulkStatements
    '
    Me.dgvBulkStatements.AllowUserToAddRows = False
    Me.dgvBulkStatements.AllowUserToDeleteRows = False
    Me.dgvBulkStatements.AllowUserToResizeRows = False
    DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.dgvBulkStatements.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
    Me.dgvBulkStatements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvBulkStatements.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvBulkStatements.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvBulkStatements.Location = New System.Drawing.Point(0, 0)
    Me.dgvBulkStatements.MultiSelect = False
    Me.dgvBulkStatements.Name = "dgvBulkStatements"
    Me.dgvBulkStatements.RowHeadersVisible = False
    Me.dgvBulkStatements.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
    Me.dgvBulkStatements.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgvBulkStatements.Size = New System.Drawing.Size(811, 237)
    Me.dgvBulkStatements.TabIndex = 2
    '
    'pnHeader
    '
    Me.pnHeader.BackColor = System.Drawing.Color.White
    Me.pnHeader.Controls.Add(Me.Label4)
    Me.pnHeader.Controls.Add(Me.Label3)
    Me.pnHeader.Controls.Add(Me.PictureBox2)
    Me.pnHeader.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnHeader.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.pnHeader.Location = New System.Drawing.Point(0, 25)
    Me.pnHeader.Name = "pnHeader"
    Me.pnHeader.Size = New System.Drawing.Size(811, 87)
    Me.pnHeader.TabIndex = 3
    '
    'Label4
    '
    Me.Label4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label4.Location = New System.Drawing.Point(110, 26)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(684, 52)
    Me.Label4.TabIndex = 2
    Me.Label4.Text = "Showing customers who have been invoiced for orders, where the invoice is NOT PAI" & _
    "D and where there is still an outstanding amount to pay on that invoice."
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(110, 9)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(167, 13)
    Me.Label3.TabIndex = 1
    Me.Label3.Text = "Bulk Customer Statements..."
    '
    'PictureBox2
    '
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(17, 9)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(74, 69)
    Me.PictureBox2.TabIndex = 0
    Me.PictureBox2.TabStop = False
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(731, 35)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 0
    Me.btnCancel.Text = "&Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.Location = New System.Drawing.Point(650, 35)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(75, 23)
    Me.btnOK.TabIndex = 1
    Me.btnOK.Text = "&OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'cbSendEmail
    '
    Me.cbSendEmail.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.cbSendEmail.AutoSize = True
    Me.cbSendEmail.Location = New System.Drawing.Point(584, 8)
    Me.cbSendEmail.Name = "cbSendEmail"
    Me.cbSendEmail.Size = New System.Drawing.Size(15, 14)
    Me.cbSendEmail.TabIndex = 3
    Me.cbSendEmail.UseVisualStyleBackColor = True
    '
    'cbPrintPrinting
    '
    Me.cbPrintPrinting.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.cbPrintPrinting.AutoSize = True
    Me.cbPrintPrinting.Location = New System.Drawing.Point(755, 8)
    Me.cbPrintPrinting.Name = "cbPrintPrinting"
    Me.cbPrintPrinting.Size = New System.Drawing.Size(15, 14)
    Me.cbPrintPrinting.TabIndex = 5
    Me.cbPrintPrinting.UseVisualStyleBackColor = True
    '
    'cbPrintDMS
    '
    Me.cbPrintDMS.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.cbPrintDMS.AutoSize = True
    Me.cbPrintDMS.Location = New System.Drawing.Point(670, 8)
    Me.cbPrintDMS.Name = "cbPrintDMS"
    Me.cbPrintDMS.Size = New System.Drawing.Size(15, 14)
    Me.cbPrintDMS.TabIndex = 4
    Me.cbPrintDMS.UseVisualStyleBackColor = True
    '
    'lblSelectAll
    '
    Me.lblSelectAll.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.lblSelectAll.AutoSize = True
    Me.lblSelectAll.Location = New System.Drawing.Point(480, 8)
    Me.lblSelectAll.Name = "lblSelectAll"
    Me.lblSelectAll.Size = New System.Drawing.Size(53, 15)
    Me.lblSelectAll.TabIndex = 2
    Me.lblSelectAll.Text = "Select all"
    '
    'lblTotalDue
    '
    Me.lblTotalDue.Location = New System.Drawing.Point(306, 8)
    Me.lblTotalDue.Name = "lblTotalDue"
    Me.lblTotalDue.Size = New System.Drawing.Size(95, 21)
    Me.lblTotalDue.TabIndex = 0
    Me.lblTotalDue.Text = "0.00"
    Me.lblTotalDue.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'FooterPanel
    '
    Me.FooterPanel.Controls.Add(Me.cbPrintPrinting)
    Me.FooterPanel.Controls.Add(Me.cbSendEmail)
    Me.FooterPanel.Controls.Add(Me.cbPrintDMS)
    Me.FooterPanel.Controls.Add(Me.btnCancel)
    Me.FooterPanel.Controls.Add(Me.lblSelectAll)
    Me.FooterPanel.Controls.Add(Me.btnOK)
    Me.FooterPanel.Controls.Add(Me.lblTotalDue)
    Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.FooterPanel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FooterPanel.Location = New System.Drawing.Point(0, 349)
    Me.FooterPanel.Name = "FooterPanel"
    Me.FooterPanel.Size = New System.Drawing.Size(811, 63)
    Me.FooterPanel.TabIndex = 0
    '
    'DataGridPanel
    '
    Me.DataGridPanel.Controls.Add(Me.dgvBulkStatements)
    Me.DataGridPanel.Controls.Add(Me.pnWaitForData)
    Me.DataGridPanel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataGridPanel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DataGridPanel.Location = New System.Drawing.Point(0, 112)
    Me.DataGridPanel.Name = "DataGridPanel"
    Me.DataGridPanel.Size = New System.Drawing.Size(811, 237)
    Me.DataGridPanel.TabIndex = 14
    '
    'BulkStatementsForm
    '
    Me.AcceptButton = Me.btnOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(811, 412)
    Me.Controls.Add(Me.DataGridPanel)
    Me.Controls.Add(Me.FooterPanel)
    Me.Controls.Add(Me.PelviriaHelpButton1)
    Me.Controls.Add(Me.pnHeader)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MinimumSize = New System.Drawing.Size(500, 250)
    Me.Name = "BulkStatementsForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Bulk Customer Statements"
    CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.pnWaitForData.ResumeLayout(False)
    Me.pnWaitForData.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvBulkStatements, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnHeader.ResumeLayout(False)
    Me.pnHeader.PerformLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.FooterPanel.ResumeLayout(False)
    Me.FooterPanel.PerformLayout()
    Me.DataGridPanel.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
  Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
  Friend WithEvents tscbPaperwork As System.Windows.Forms.ToolStripComboBox
  Friend WithEvents pnWaitForData As System.Windows.Forms.Panel
  Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
  Friend WithEvents dgvBulkStatements As System.Windows.Forms.DataGridView
  Friend WithEvents pnHeader As System.Windows.Forms.Panel
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents cbSendEmail As System.Windows.Forms.CheckBox
  Friend WithEvents cbPrintPrinting As System.Windows.Forms.CheckBox
  Friend WithEvents cbPrintDMS As System.Windows.Forms.CheckBox
  Friend WithEvents lblSelectAll As System.Windows.Forms.Label
  Friend WithEvents lblTotalDue As System.Windows.Forms.Label
  Friend WithEvents FooterPanel As System.Windows.Forms.Panel
  Friend WithEvents DataGridPanel As System.Windows.Forms.Panel
  Friend WithEvents HelpButtonSeparator As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
