<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebInfoEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tpImage As System.Windows.Forms.TabPage
    Friend WithEvents pbMainImage As System.Windows.Forms.PictureBox
    Friend WithEvents lblMainImage As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents tpDescription As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents AxXHTMLEditor1 As AxXStandard.AxXHTMLEditor
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLoadImageFromfile As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbImageSizingOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebInfoEditor))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tpImage = New System.Windows.Forms.TabPage()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbLoadImageFromfile = New System.Windows.Forms.ToolStripButton()
        Me.tsbImageSizingOptions = New System.Windows.Forms.ToolStripButton()
        Me.pbMainImage = New System.Windows.Forms.PictureBox()
        Me.lblMainImage = New System.Windows.Forms.Label()
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.tpDescription = New System.Windows.Forms.TabPage()
        Me.AxXHTMLEditor1 = New AxXStandard.AxXHTMLEditor()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel1.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpImage.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.pbMainImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDescription.SuspendLayout()
        CType(Me.AxXHTMLEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnPreview)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 529)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(736, 40)
        Me.Panel1.TabIndex = 0
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "http://www.helpsite.example/Help/products_product_details_info"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(9, 14)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 1
        Me.PelviriaHelpButton1.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(656, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.Location = New System.Drawing.Point(576, 8)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(75, 23)
        Me.btnPreview.TabIndex = 0
        Me.btnPreview.Text = "&Preview"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(496, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&Ok"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(344, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 529)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'tpImage
        '
        Me.tpImage.BackColor = System.Drawing.SystemColors.Control
        Me.tpImage.Controls.Add(Me.ToolStrip1)
        Me.tpImage.Controls.Add(Me.pbMainImage)
        Me.tpImage.Controls.Add(Me.lblMainImage)
        Me.tpImage.Location = New System.Drawing.Point(4, 22)
        Me.tpImage.Name = "tpImage"
        Me.tpImage.Size = New System.Drawing.Size(336, 503)
        Me.tpImage.TabIndex = 2
        Me.tpImage.Text = "Image"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLoadImageFromfile, Me.tsbImageSizingOptions})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(336, 25)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbLoadImageFromfile
        '
        Me.tsbLoadImageFromfile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLoadImageFromfile.Image = CType(resources.GetObject("tsbLoadImageFromfile.Image"), System.Drawing.Image)
        Me.tsbLoadImageFromfile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLoadImageFromfile.Name = "tsbLoadImageFromfile"
        Me.tsbLoadImageFromfile.Size = New System.Drawing.Size(23, 22)
        Me.tsbLoadImageFromfile.Text = "Load Image from File..."
        '
        'tsbImageSizingOptions
        '
        Me.tsbImageSizingOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbImageSizingOptions.Image = CType(resources.GetObject("tsbImageSizingOptions.Image"), System.Drawing.Image)
        Me.tsbImageSizingOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImageSizingOptions.Name = "tsbImageSizingOptions"
        Me.tsbImageSizingOptions.Size = New System.Drawing.Size(23, 22)
        Me.tsbImageSizingOptions.Text = "Image Resizing Options"
        Me.tsbImageSizingOptions.Visible = False
        '
        'pbMainImage
        '
        Me.pbMainImage.BackColor = System.Drawing.Color.Magenta
        Me.pbMainImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbMainImage.Location = New System.Drawing.Point(8, 56)
        Me.pbMainImage.Name = "pbMainImage"
        Me.pbMainImage.Size = New System.Drawing.Size(300, 300)
        Me.pbMainImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbMainImage.TabIndex = 4
        Me.pbMainImage.TabStop = False
        '
        'lblMainImage
        '
        Me.lblMainImage.Location = New System.Drawing.Point(8, 27)
        Me.lblMainImage.Name = "lblMainImage"
        Me.lblMainImage.Size = New System.Drawing.Size(299, 26)
        Me.lblMainImage.TabIndex = 6
        Me.lblMainImage.Text = "Image Preview"
        Me.lblMainImage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Detail"
        Me.DataGridTextBoxColumn2.MappingName = "DATA"
        Me.DataGridTextBoxColumn2.Width = 200
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "Specification"
        Me.DataGridTextBoxColumn1.MappingName = "HEADING"
        Me.DataGridTextBoxColumn1.Width = 75
        '
        'tpDescription
        '
        Me.tpDescription.Controls.Add(Me.AxXHTMLEditor1)
        Me.tpDescription.Location = New System.Drawing.Point(4, 22)
        Me.tpDescription.Name = "tpDescription"
        Me.tpDescription.Size = New System.Drawing.Size(336, 503)
        Me.tpDescription.TabIndex = 0
        Me.tpDescription.Text = "Description"
        Me.tpDescription.UseVisualStyleBackColor = True
        '
        'AxXHTMLEditor1
        '
        Me.AxXHTMLEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxXHTMLEditor1.Enabled = True
        Me.AxXHTMLEditor1.Location = New System.Drawing.Point(0, 0)
        Me.AxXHTMLEditor1.Name = "AxXHTMLEditor1"
        Me.AxXHTMLEditor1.OcxState = CType(resources.GetObject("AxXHTMLEditor1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxXHTMLEditor1.Size = New System.Drawing.Size(336, 503)
        Me.AxXHTMLEditor1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpImage)
        Me.TabControl1.Controls.Add(Me.tpDescription)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(344, 529)
        Me.TabControl1.TabIndex = 1
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(347, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(389, 529)
        Me.WebBrowser1.TabIndex = 3
        '
        'frmWebInfoEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 569)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWebInfoEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Info Editor"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpImage.ResumeLayout(False)
        Me.tpImage.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.pbMainImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDescription.ResumeLayout(False)
        CType(Me.AxXHTMLEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
