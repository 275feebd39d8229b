<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscPOSWhatToPrintOption
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uscPOSWhatToPrintOption))
        Me.btnPrintEnabled = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblDocumentName = New System.Windows.Forms.Label()
        Me.nudCopies = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.imgPermission = New System.Windows.Forms.PictureBox()
        Me.lblPermission = New System.Windows.Forms.Label()
        Me.ddlPrinter = New System.Windows.Forms.ComboBox()
        Me.lblPrinter = New System.Windows.Forms.Label()
        CType(Me.nudCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPermission, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPrintEnabled
        '
        Me.btnPrintEnabled.BackColor = System.Drawing.Color.White
        Me.btnPrintEnabled.FlatAppearance.BorderSize = 0
        Me.btnPrintEnabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintEnabled.ImageIndex = 0
        Me.btnPrintEnabled.ImageList = Me.ImageList1
        Me.btnPrintEnabled.Location = New System.Drawing.Point(8, 7)
        Me.btnPrintEnabled.Name = "btnPrintEnabled"
        Me.btnPrintEnabled.Size = New System.Drawing.Size(54, 54)
        Me.btnPrintEnabled.TabIndex = 0
        Me.btnPrintEnabled.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "checkbox_unchecked.png")
        Me.ImageList1.Images.SetKeyName(1, "checkbox.png")
        '
        'lblDocumentName
        '
        Me.lblDocumentName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocumentName.Location = New System.Drawing.Point(64, 33)
        Me.lblDocumentName.Name = "lblDocumentName"
        Me.lblDocumentName.Size = New System.Drawing.Size(334, 20)
        Me.lblDocumentName.TabIndex = 1
        Me.lblDocumentName.Text = "Label1"
        '
        'nudCopies
        '
        Me.nudCopies.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudCopies.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCopies.Location = New System.Drawing.Point(404, 28)
        Me.nudCopies.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudCopies.Name = "nudCopies"
        Me.nudCopies.Size = New System.Drawing.Size(58, 29)
        Me.nudCopies.TabIndex = 2
        Me.nudCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(401, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Copies"
        '
        'imgPermission
        '
        Me.imgPermission.Image = CType(resources.GetObject("imgPermission.Image"), System.Drawing.Image)
        Me.imgPermission.Location = New System.Drawing.Point(68, 7)
        Me.imgPermission.Name = "imgPermission"
        Me.imgPermission.Size = New System.Drawing.Size(20, 20)
        Me.imgPermission.TabIndex = 4
        Me.imgPermission.TabStop = False
        Me.imgPermission.Visible = False
        '
        'lblPermission
        '
        Me.lblPermission.AutoSize = True
        Me.lblPermission.Location = New System.Drawing.Point(94, 12)
        Me.lblPermission.Name = "lblPermission"
        Me.lblPermission.Size = New System.Drawing.Size(242, 13)
        Me.lblPermission.TabIndex = 5
        Me.lblPermission.Text = "You do not have permission to print this document"
        Me.lblPermission.Visible = False
        '
        'ddlPrinter
        '
        Me.ddlPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddlPrinter.FormattingEnabled = True
        Me.ddlPrinter.Location = New System.Drawing.Point(99, 71)
        Me.ddlPrinter.Name = "ddlPrinter"
        Me.ddlPrinter.Size = New System.Drawing.Size(363, 28)
        Me.ddlPrinter.TabIndex = 6
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinter.Location = New System.Drawing.Point(21, 74)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(62, 20)
        Me.lblPrinter.TabIndex = 7
        Me.lblPrinter.Text = "Printer"
        '
        'uscPOSWhatToPrintOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.ddlPrinter)
        Me.Controls.Add(Me.lblPermission)
        Me.Controls.Add(Me.imgPermission)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nudCopies)
        Me.Controls.Add(Me.lblDocumentName)
        Me.Controls.Add(Me.btnPrintEnabled)
        Me.Name = "uscPOSWhatToPrintOption"
        Me.Size = New System.Drawing.Size(475, 117)
        CType(Me.nudCopies, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPermission, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnPrintEnabled As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblDocumentName As System.Windows.Forms.Label
    Friend WithEvents nudCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents imgPermission As System.Windows.Forms.PictureBox
    Friend WithEvents lblPermission As System.Windows.Forms.Label
    Friend WithEvents ddlPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label

End Class
