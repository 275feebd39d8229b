<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosProductSearch
    Inherits Pelviria.Classes.DpiAwareForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSKU As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblPriceEa As System.Windows.Forms.Label
    Friend WithEvents lvStock As Pelviria.frmPosProductSearch.listview_NoFlicker

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosProductSearch))
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblPriceEa = New System.Windows.Forms.Label()
        Me.pnStockHeading = New System.Windows.Forms.Panel()
        Me.lblAutoStockHeading1 = New System.Windows.Forms.Label()
        Me.lblAutoStockHeading2 = New System.Windows.Forms.Label()
        Me.lvStock = New Pelviria.frmPosProductSearch.listview_NoFlicker()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSKU = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.imgHardHat = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timKeypress = New System.Windows.Forms.Timer(Me.components)
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pnStockHeading.SuspendLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtSearch.Location = New System.Drawing.Point(24, 54)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(930, 48)
        Me.txtSearch.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(24, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(301, 20)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Enter search phrase - SKU or Description"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(1185, 18)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(102, 105)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancel and close search box")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(1064, 18)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(102, 105)
        Me.btnOk.TabIndex = 6
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnOk, "Accept selected product")
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lblPriceEa
        '
        Me.lblPriceEa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceEa.AutoSize = True
        Me.lblPriceEa.Enabled = False
        Me.lblPriceEa.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceEa.ForeColor = System.Drawing.Color.Black
        Me.lblPriceEa.Location = New System.Drawing.Point(1141, 17)
        Me.lblPriceEa.Name = "lblPriceEa"
        Me.lblPriceEa.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPriceEa.Size = New System.Drawing.Size(113, 45)
        Me.lblPriceEa.TabIndex = 2
        Me.lblPriceEa.Text = "Price"
        Me.lblPriceEa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnStockHeading
        '
        Me.pnStockHeading.Controls.Add(Me.lblAutoStockHeading1)
        Me.pnStockHeading.Controls.Add(Me.lblAutoStockHeading2)
        Me.pnStockHeading.Location = New System.Drawing.Point(644, 12)
        Me.pnStockHeading.Name = "pnStockHeading"
        Me.pnStockHeading.Size = New System.Drawing.Size(255, 68)
        Me.pnStockHeading.TabIndex = 6
        '
        'lblAutoStockHeading1
        '
        Me.lblAutoStockHeading1.Enabled = False
        Me.lblAutoStockHeading1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoStockHeading1.ForeColor = System.Drawing.Color.Black
        Me.lblAutoStockHeading1.Location = New System.Drawing.Point(3, 43)
        Me.lblAutoStockHeading1.Name = "lblAutoStockHeading1"
        Me.lblAutoStockHeading1.Size = New System.Drawing.Size(249, 23)
        Me.lblAutoStockHeading1.TabIndex = 3
        Me.lblAutoStockHeading1.Text = "Alloc/Free/On Hand"
        Me.lblAutoStockHeading1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAutoStockHeading2
        '
        Me.lblAutoStockHeading2.AutoSize = True
        Me.lblAutoStockHeading2.Enabled = False
        Me.lblAutoStockHeading2.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoStockHeading2.ForeColor = System.Drawing.Color.Black
        Me.lblAutoStockHeading2.Location = New System.Drawing.Point(70, 2)
        Me.lblAutoStockHeading2.Name = "lblAutoStockHeading2"
        Me.lblAutoStockHeading2.Size = New System.Drawing.Size(92, 33)
        Me.lblAutoStockHeading2.TabIndex = 4
        Me.lblAutoStockHeading2.Text = "Stock"
        Me.lblAutoStockHeading2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvStock
        '
        Me.lvStock.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvStock.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.lvStock.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader4, Me.ColumnHeader3})
        Me.lvStock.Font = New System.Drawing.Font("Arial", 19.0!)
        Me.lvStock.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lvStock.FullRowSelect = True
        Me.lvStock.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvStock.HideSelection = False
        Me.lvStock.Location = New System.Drawing.Point(24, 88)
        Me.lvStock.MultiSelect = False
        Me.lvStock.Name = "lvStock"
        Me.lvStock.Size = New System.Drawing.Size(1261, 467)
        Me.lvStock.TabIndex = 0
        Me.lvStock.UseCompatibleStateImageBehavior = False
        Me.lvStock.View = System.Windows.Forms.View.Details
        Me.lvStock.VirtualMode = True
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "SKU"
        Me.ColumnHeader1.Width = 95
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description"
        Me.ColumnHeader2.Width = 450
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Stock"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader4.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Price"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 118
        '
        'lblSKU
        '
        Me.lblSKU.AutoSize = True
        Me.lblSKU.Enabled = False
        Me.lblSKU.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSKU.ForeColor = System.Drawing.Color.Black
        Me.lblSKU.Location = New System.Drawing.Point(20, 17)
        Me.lblSKU.Name = "lblSKU"
        Me.lblSKU.Size = New System.Drawing.Size(99, 45)
        Me.lblSKU.TabIndex = 4
        Me.lblSKU.Text = "SKU"
        Me.lblSKU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Enabled = False
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(148, 17)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(229, 45)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imgHardHat
        '
        Me.imgHardHat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgHardHat.Image = CType(resources.GetObject("imgHardHat.Image"), System.Drawing.Image)
        Me.imgHardHat.Location = New System.Drawing.Point(1107, 20)
        Me.imgHardHat.Name = "imgHardHat"
        Me.imgHardHat.Size = New System.Drawing.Size(34, 37)
        Me.imgHardHat.TabIndex = 5
        Me.imgHardHat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgHardHat, "Displaying trade prices")
        Me.imgHardHat.Visible = False
        '
        'timKeypress
        '
        Me.timKeypress.Interval = 250
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.txtSearch)
        Me.BottomPanel.Controls.Add(Me.Label7)
        Me.BottomPanel.Controls.Add(Me.btnOk)
        Me.BottomPanel.Controls.Add(Me.btnCancel)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 565)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(1308, 132)
        Me.BottomPanel.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lvStock)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1308, 565)
        Me.Panel2.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblSKU)
        Me.Panel3.Controls.Add(Me.lblPriceEa)
        Me.Panel3.Controls.Add(Me.lblDescription)
        Me.Panel3.Controls.Add(Me.imgHardHat)
        Me.Panel3.Controls.Add(Me.pnStockHeading)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1308, 86)
        Me.Panel3.TabIndex = 7
        '
        'frmPosProductSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1308, 697)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.BottomPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(853, 538)
        Me.Name = "frmPosProductSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find Product"
        Me.pnStockHeading.ResumeLayout(False)
        Me.pnStockHeading.PerformLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BottomPanel As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents imgHardHat As System.Windows.Forms.PictureBox
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnStockHeading As System.Windows.Forms.Panel
    Friend WithEvents lblAutoStockHeading1 As System.Windows.Forms.Label
    Friend WithEvents lblAutoStockHeading2 As System.Windows.Forms.Label
    Friend WithEvents timKeypress As System.Windows.Forms.Timer
End Class
