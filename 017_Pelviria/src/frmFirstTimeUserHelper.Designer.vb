<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFirstTimeUserHelper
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFirstTimeUserHelper))
        Me.pnAddProducts = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pbManufacturersStatus = New System.Windows.Forms.PictureBox()
        Me.pbSuppliersStatus = New System.Windows.Forms.PictureBox()
        Me.pbProductCategoriesStatus = New System.Windows.Forms.PictureBox()
        Me.pbProductSubCategoriesStatus = New System.Windows.Forms.PictureBox()
        Me.lblManufacturers = New System.Windows.Forms.Label()
        Me.lblSuppliers = New System.Windows.Forms.Label()
        Me.lblProductCategories = New System.Windows.Forms.Label()
        Me.lblProductSubCategories = New System.Windows.Forms.Label()
        Me.llManufacturers = New System.Windows.Forms.LinkLabel()
        Me.llSuppliers = New System.Windows.Forms.LinkLabel()
        Me.pnImportProducts = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.pnAddProducts.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbManufacturersStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSuppliersStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbProductCategoriesStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbProductSubCategoriesStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnImportProducts.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnAddProducts
        '
        Me.pnAddProducts.BackColor = System.Drawing.Color.White
        Me.pnAddProducts.Controls.Add(Me.Label2)
        Me.pnAddProducts.Controls.Add(Me.Label1)
        Me.pnAddProducts.Controls.Add(Me.PictureBox1)
        Me.pnAddProducts.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnAddProducts.Location = New System.Drawing.Point(0, 100)
        Me.pnAddProducts.Name = "pnAddProducts"
        Me.pnAddProducts.Size = New System.Drawing.Size(590, 100)
        Me.pnAddProducts.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(116, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(451, 51)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Since this is the first product you will be adding to Pelviria there are a number o" & _
            "f things you need to setup first..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(116, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Adding Your First Product"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 75)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(503, 510)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(37, 128)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox2.TabIndex = 2
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(37, 223)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(37, 318)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox4.TabIndex = 2
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(37, 413)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox5.TabIndex = 2
        Me.PictureBox5.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(116, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Manufacturers"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(116, 223)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Suppliers"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(116, 318)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Product Categories"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(116, 413)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Product Subcategories"
        '
        'pbManufacturersStatus
        '
        Me.pbManufacturersStatus.Image = My.Resources.Resources.delete
        Me.pbManufacturersStatus.Location = New System.Drawing.Point(119, 148)
        Me.pbManufacturersStatus.Name = "pbManufacturersStatus"
        Me.pbManufacturersStatus.Size = New System.Drawing.Size(41, 37)
        Me.pbManufacturersStatus.TabIndex = 4
        Me.pbManufacturersStatus.TabStop = False
        '
        'pbSuppliersStatus
        '
        Me.pbSuppliersStatus.Image = My.Resources.Resources.delete
        Me.pbSuppliersStatus.Location = New System.Drawing.Point(119, 243)
        Me.pbSuppliersStatus.Name = "pbSuppliersStatus"
        Me.pbSuppliersStatus.Size = New System.Drawing.Size(41, 37)
        Me.pbSuppliersStatus.TabIndex = 4
        Me.pbSuppliersStatus.TabStop = False
        '
        'pbProductCategoriesStatus
        '
        Me.pbProductCategoriesStatus.Image = My.Resources.Resources.delete
        Me.pbProductCategoriesStatus.Location = New System.Drawing.Point(119, 338)
        Me.pbProductCategoriesStatus.Name = "pbProductCategoriesStatus"
        Me.pbProductCategoriesStatus.Size = New System.Drawing.Size(41, 37)
        Me.pbProductCategoriesStatus.TabIndex = 4
        Me.pbProductCategoriesStatus.TabStop = False
        '
        'pbProductSubCategoriesStatus
        '
        Me.pbProductSubCategoriesStatus.Image = My.Resources.Resources.delete
        Me.pbProductSubCategoriesStatus.Location = New System.Drawing.Point(119, 433)
        Me.pbProductSubCategoriesStatus.Name = "pbProductSubCategoriesStatus"
        Me.pbProductSubCategoriesStatus.Size = New System.Drawing.Size(41, 37)
        Me.pbProductSubCategoriesStatus.TabIndex = 4
        Me.pbProductSubCategoriesStatus.TabStop = False
        '
        'lblManufacturers
        '
        Me.lblManufacturers.Location = New System.Drawing.Point(176, 148)
        Me.lblManufacturers.Name = "lblManufacturers"
        Me.lblManufacturers.Size = New System.Drawing.Size(391, 57)
        Me.lblManufacturers.TabIndex = 5
        Me.lblManufacturers.Text = "You have not entered any manufacturers into Pelviria. Before you can add products t" & _
            "o Pelviria you need to create a list of the manufacturers that produce your products" & _
            "."
        '
        'lblSuppliers
        '
        Me.lblSuppliers.Location = New System.Drawing.Point(176, 243)
        Me.lblSuppliers.Name = "lblSuppliers"
        Me.lblSuppliers.Size = New System.Drawing.Size(391, 57)
        Me.lblSuppliers.TabIndex = 5
        Me.lblSuppliers.Text = "You have not created any suppliers for your products. You need to create at least " & _
            "one supplier before you can add products to Pelviria."
        '
        'lblProductCategories
        '
        Me.lblProductCategories.Location = New System.Drawing.Point(176, 338)
        Me.lblProductCategories.Name = "lblProductCategories"
        Me.lblProductCategories.Size = New System.Drawing.Size(391, 56)
        Me.lblProductCategories.TabIndex = 5
        Me.lblProductCategories.Text = "Label7"
        '
        'lblProductSubCategories
        '
        Me.lblProductSubCategories.Location = New System.Drawing.Point(176, 433)
        Me.lblProductSubCategories.Name = "lblProductSubCategories"
        Me.lblProductSubCategories.Size = New System.Drawing.Size(391, 58)
        Me.lblProductSubCategories.TabIndex = 5
        Me.lblProductSubCategories.Text = "Label7"
        '
        'llManufacturers
        '
        Me.llManufacturers.AutoSize = True
        Me.llManufacturers.Location = New System.Drawing.Point(176, 195)
        Me.llManufacturers.Name = "llManufacturers"
        Me.llManufacturers.Size = New System.Drawing.Size(158, 13)
        Me.llManufacturers.TabIndex = 6
        Me.llManufacturers.TabStop = True
        Me.llManufacturers.Text = "Click here to add Manufacturers"
        '
        'llSuppliers
        '
        Me.llSuppliers.AutoSize = True
        Me.llSuppliers.Location = New System.Drawing.Point(176, 277)
        Me.llSuppliers.Name = "llSuppliers"
        Me.llSuppliers.Size = New System.Drawing.Size(133, 13)
        Me.llSuppliers.TabIndex = 6
        Me.llSuppliers.TabStop = True
        Me.llSuppliers.Text = "Click here to add Suppliers"
        '
        'pnImportProducts
        '
        Me.pnImportProducts.BackColor = System.Drawing.Color.White
        Me.pnImportProducts.Controls.Add(Me.Label7)
        Me.pnImportProducts.Controls.Add(Me.Label8)
        Me.pnImportProducts.Controls.Add(Me.PictureBox6)
        Me.pnImportProducts.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnImportProducts.Location = New System.Drawing.Point(0, 0)
        Me.pnImportProducts.Name = "pnImportProducts"
        Me.pnImportProducts.Size = New System.Drawing.Size(590, 100)
        Me.pnImportProducts.TabIndex = 7
        Me.pnImportProducts.Visible = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(116, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(451, 51)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Since this is the first time you have imported products into Pelviria there are a nu" & _
            "mber of things you need to setup first..."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(116, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(171, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Importing Your First Products"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(80, 75)
        Me.PictureBox6.TabIndex = 0
        Me.PictureBox6.TabStop = False
        '
        'frmFirstTimeUserHelper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 545)
        Me.Controls.Add(Me.pnAddProducts)
        Me.Controls.Add(Me.llSuppliers)
        Me.Controls.Add(Me.llManufacturers)
        Me.Controls.Add(Me.lblProductSubCategories)
        Me.Controls.Add(Me.lblProductCategories)
        Me.Controls.Add(Me.lblSuppliers)
        Me.Controls.Add(Me.lblManufacturers)
        Me.Controls.Add(Me.pbProductSubCategoriesStatus)
        Me.Controls.Add(Me.pbProductCategoriesStatus)
        Me.Controls.Add(Me.pbSuppliersStatus)
        Me.Controls.Add(Me.pbManufacturersStatus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnImportProducts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFirstTimeUserHelper"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adding Your First Product"
        Me.pnAddProducts.ResumeLayout(False)
        Me.pnAddProducts.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbManufacturersStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSuppliersStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbProductCategoriesStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbProductSubCategoriesStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnImportProducts.ResumeLayout(False)
        Me.pnImportProducts.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnAddProducts As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnClose As Button
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents pbManufacturersStatus As PictureBox
    Friend WithEvents pbSuppliersStatus As PictureBox
    Friend WithEvents pbProductCategoriesStatus As PictureBox
    Friend WithEvents pbProductSubCategoriesStatus As PictureBox
    Friend WithEvents lblManufacturers As Label
    Friend WithEvents lblSuppliers As Label
    Friend WithEvents lblProductCategories As Label
    Friend WithEvents lblProductSubCategories As Label
    Friend WithEvents llManufacturers As LinkLabel
    Friend WithEvents llSuppliers As LinkLabel
    Friend WithEvents pnImportProducts As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents PictureBox6 As PictureBox
End Class
