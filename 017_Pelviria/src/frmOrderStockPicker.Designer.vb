<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderStockPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderStockPicker))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pnStockHeading = New System.Windows.Forms.Panel()
        Me.lblManualStockHeading = New System.Windows.Forms.Label()
        Me.lblAutoStockHeading2 = New System.Windows.Forms.Label()
        Me.lblAutoStockHeading1 = New System.Windows.Forms.Label()
        Me.lblPriceEa = New System.Windows.Forms.Label()
        Me.imgHardHat = New System.Windows.Forms.PictureBox()
        Me.lvStock = New frmOrderStockPicker.listview_NoFlicker()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSKU = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblSearchTitle = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timKeypress = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2.SuspendLayout()
        Me.pnStockHeading.SuspendLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.pnStockHeading)
        Me.GroupBox2.Controls.Add(Me.lblPriceEa)
        Me.GroupBox2.Controls.Add(Me.imgHardHat)
        Me.GroupBox2.Controls.Add(Me.lvStock)
        Me.GroupBox2.Controls.Add(Me.lblSKU)
        Me.GroupBox2.Controls.Add(Me.lblDescription)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(593, 196)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'pnStockHeading
        '
        Me.pnStockHeading.Controls.Add(Me.lblManualStockHeading)
        Me.pnStockHeading.Controls.Add(Me.lblAutoStockHeading2)
        Me.pnStockHeading.Controls.Add(Me.lblAutoStockHeading1)
        Me.pnStockHeading.Location = New System.Drawing.Point(292, 8)
        Me.pnStockHeading.Name = "pnStockHeading"
        Me.pnStockHeading.Size = New System.Drawing.Size(111, 32)
        Me.pnStockHeading.TabIndex = 7
        '
        'lblManualStockHeading
        '
        Me.lblManualStockHeading.AutoSize = True
        Me.lblManualStockHeading.ForeColor = System.Drawing.Color.Black
        Me.lblManualStockHeading.Location = New System.Drawing.Point(34, 15)
        Me.lblManualStockHeading.Name = "lblManualStockHeading"
        Me.lblManualStockHeading.Size = New System.Drawing.Size(36, 15)
        Me.lblManualStockHeading.TabIndex = 3
        Me.lblManualStockHeading.Text = "Stock"
        Me.lblManualStockHeading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblManualStockHeading.Visible = False
        '
        'lblAutoStockHeading2
        '
        Me.lblAutoStockHeading2.AutoSize = True
        Me.lblAutoStockHeading2.ForeColor = System.Drawing.Color.Black
        Me.lblAutoStockHeading2.Location = New System.Drawing.Point(33, 1)
        Me.lblAutoStockHeading2.Name = "lblAutoStockHeading2"
        Me.lblAutoStockHeading2.Size = New System.Drawing.Size(36, 15)
        Me.lblAutoStockHeading2.TabIndex = 4
        Me.lblAutoStockHeading2.Text = "Stock"
        Me.lblAutoStockHeading2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAutoStockHeading1
        '
        Me.lblAutoStockHeading1.AutoSize = True
        Me.lblAutoStockHeading1.ForeColor = System.Drawing.Color.Black
        Me.lblAutoStockHeading1.Location = New System.Drawing.Point(1, 16)
        Me.lblAutoStockHeading1.Name = "lblAutoStockHeading1"
        Me.lblAutoStockHeading1.Size = New System.Drawing.Size(114, 15)
        Me.lblAutoStockHeading1.TabIndex = 3
        Me.lblAutoStockHeading1.Text = "Alloc/Free/On Hand"
        Me.lblAutoStockHeading1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPriceEa
        '
        Me.lblPriceEa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceEa.ForeColor = System.Drawing.Color.Black
        Me.lblPriceEa.Location = New System.Drawing.Point(507, 23)
        Me.lblPriceEa.Name = "lblPriceEa"
        Me.lblPriceEa.Size = New System.Drawing.Size(59, 18)
        Me.lblPriceEa.TabIndex = 2
        Me.lblPriceEa.Text = "Price Ea."
        Me.lblPriceEa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imgHardHat
        '
        Me.imgHardHat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgHardHat.Image = Global.Pelviria.My.Resources.Resources.hardhat
        Me.imgHardHat.Location = New System.Drawing.Point(486, 22)
        Me.imgHardHat.Name = "imgHardHat"
        Me.imgHardHat.Size = New System.Drawing.Size(16, 16)
        Me.imgHardHat.TabIndex = 5
        Me.imgHardHat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgHardHat, "Displaying trade prices")
        Me.imgHardHat.Visible = False
        '
        'lvStock
        '
        Me.lvStock.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvStock.BackColor = System.Drawing.SystemColors.Window
        Me.lvStock.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader4, Me.ColumnHeader3})
        Me.lvStock.ForeColor = System.Drawing.Color.Black
        Me.lvStock.FullRowSelect = True
        Me.lvStock.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvStock.HideSelection = False
        Me.lvStock.Location = New System.Drawing.Point(11, 46)
        Me.lvStock.MultiSelect = False
        Me.lvStock.Name = "lvStock"
        Me.lvStock.Size = New System.Drawing.Size(570, 140)
        Me.lvStock.TabIndex = 0
        Me.lvStock.UseCompatibleStateImageBehavior = False
        Me.lvStock.View = System.Windows.Forms.View.Details
        Me.lvStock.VirtualMode = True
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "SKU"
        Me.ColumnHeader1.Width = 55
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description"
        Me.ColumnHeader2.Width = 385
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
        Me.ColumnHeader3.Width = 116
        '
        'lblSKU
        '
        Me.lblSKU.AutoSize = True
        Me.lblSKU.ForeColor = System.Drawing.Color.Black
        Me.lblSKU.Location = New System.Drawing.Point(17, 26)
        Me.lblSKU.Name = "lblSKU"
        Me.lblSKU.Size = New System.Drawing.Size(28, 15)
        Me.lblSKU.TabIndex = 4
        Me.lblSKU.Text = "SKU"
        Me.lblSKU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(69, 26)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(67, 15)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.btnOk)
        Me.GroupBox1.Controls.Add(Me.txtSearch)
        Me.GroupBox1.Controls.Add(Me.lblSearchTitle)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(593, 61)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(505, 30)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(424, 30)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtSearch
        '
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.ForeColor = System.Drawing.Color.Black
        Me.txtSearch.Location = New System.Drawing.Point(11, 32)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(392, 23)
        Me.txtSearch.TabIndex = 5
        '
        'lblSearchTitle
        '
        Me.lblSearchTitle.AutoSize = True
        Me.lblSearchTitle.ForeColor = System.Drawing.Color.Black
        Me.lblSearchTitle.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchTitle.Name = "lblSearchTitle"
        Me.lblSearchTitle.Size = New System.Drawing.Size(218, 15)
        Me.lblSearchTitle.TabIndex = 7
        Me.lblSearchTitle.Text = "Enter search phrase - SKU or Description"
        '
        'timKeypress
        '
        Me.timKeypress.Interval = 250
        '
        'frmOrderStockPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 279)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(629, 310)
        Me.Name = "frmOrderStockPicker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Product"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnStockHeading.ResumeLayout(False)
        Me.pnStockHeading.PerformLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents imgHardHat As System.Windows.Forms.PictureBox
    Friend WithEvents lvStock As Pelviria.frmOrderStockPicker.listview_NoFlicker
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSKU As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblPriceEa As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTitle As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnStockHeading As System.Windows.Forms.Panel
    Friend WithEvents lblAutoStockHeading1 As Label
    Friend WithEvents lblAutoStockHeading2 As Label
    Friend WithEvents lblManualStockHeading As Label
    Friend WithEvents timKeypress As Timer
    Friend WithEvents ColumnHeader4 As ColumnHeader
End Class
