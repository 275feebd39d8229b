<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscReportMenuSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uscReportMenuSetting))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFormula = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbPromptForPrintQty = New System.Windows.Forms.CheckBox()
        Me.cbPreviewBeforePrinting = New System.Windows.Forms.CheckBox()
        Me.lblPrintQty = New System.Windows.Forms.Label()
        Me.lblSortOrder = New System.Windows.Forms.Label()
        Me.nudPrintQty = New System.Windows.Forms.NumericUpDown()
        Me.nudSortOrder = New System.Windows.Forms.NumericUpDown()
        Me.cbFlyout = New System.Windows.Forms.CheckBox()
        Me.cbSeparatorBefore = New System.Windows.Forms.CheckBox()
        Me.cbSeparatorAfter = New System.Windows.Forms.CheckBox()
        Me.cbEnabled = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudPrintQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSortOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnFormula)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cbPromptForPrintQty)
        Me.GroupBox1.Controls.Add(Me.cbPreviewBeforePrinting)
        Me.GroupBox1.Controls.Add(Me.lblPrintQty)
        Me.GroupBox1.Controls.Add(Me.lblSortOrder)
        Me.GroupBox1.Controls.Add(Me.nudPrintQty)
        Me.GroupBox1.Controls.Add(Me.nudSortOrder)
        Me.GroupBox1.Controls.Add(Me.cbFlyout)
        Me.GroupBox1.Controls.Add(Me.cbSeparatorBefore)
        Me.GroupBox1.Controls.Add(Me.cbSeparatorAfter)
        Me.GroupBox1.Controls.Add(Me.cbEnabled)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(425, 170)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "This will be the name of the menu"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(242, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Prompt before printing"
        Me.ToolTip1.SetToolTip(Me.Label1, "If this formula returns a string value then the string is displayed to the user a" & _
        "nd the report does not print. If the formula returns a blank string, the report " & _
        "will print as usual.")
        '
        'btnFormula
        '
        Me.btnFormula.ImageIndex = 0
        Me.btnFormula.ImageList = Me.ImageList1
        Me.btnFormula.Location = New System.Drawing.Point(219, 139)
        Me.btnFormula.Name = "btnFormula"
        Me.btnFormula.Size = New System.Drawing.Size(24, 24)
        Me.btnFormula.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnFormula, resources.GetString("btnFormula.ToolTip"))
        Me.btnFormula.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "code_javascript_black.png")
        Me.ImageList1.Images.SetKeyName(1, "code_javascript.png")
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(56, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(350, 2)
        Me.Label2.TabIndex = 4
        '
        'cbPromptForPrintQty
        '
        Me.cbPromptForPrintQty.AutoSize = True
        Me.cbPromptForPrintQty.Enabled = False
        Me.cbPromptForPrintQty.Location = New System.Drawing.Point(225, 116)
        Me.cbPromptForPrintQty.Name = "cbPromptForPrintQty"
        Me.cbPromptForPrintQty.Size = New System.Drawing.Size(187, 17)
        Me.cbPromptForPrintQty.TabIndex = 3
        Me.cbPromptForPrintQty.Text = "Prompt for Print Qty before printing"
        Me.cbPromptForPrintQty.UseVisualStyleBackColor = True
        '
        'cbPreviewBeforePrinting
        '
        Me.cbPreviewBeforePrinting.AutoSize = True
        Me.cbPreviewBeforePrinting.Enabled = False
        Me.cbPreviewBeforePrinting.Location = New System.Drawing.Point(56, 141)
        Me.cbPreviewBeforePrinting.Name = "cbPreviewBeforePrinting"
        Me.cbPreviewBeforePrinting.Size = New System.Drawing.Size(134, 17)
        Me.cbPreviewBeforePrinting.TabIndex = 3
        Me.cbPreviewBeforePrinting.Text = "Preview before printing"
        Me.cbPreviewBeforePrinting.UseVisualStyleBackColor = True
        '
        'lblPrintQty
        '
        Me.lblPrintQty.AutoSize = True
        Me.lblPrintQty.Enabled = False
        Me.lblPrintQty.Location = New System.Drawing.Point(53, 115)
        Me.lblPrintQty.Name = "lblPrintQty"
        Me.lblPrintQty.Size = New System.Drawing.Size(47, 13)
        Me.lblPrintQty.TabIndex = 2
        Me.lblPrintQty.Text = "Print Qty"
        '
        'lblSortOrder
        '
        Me.lblSortOrder.AutoSize = True
        Me.lblSortOrder.Enabled = False
        Me.lblSortOrder.Location = New System.Drawing.Point(221, 72)
        Me.lblSortOrder.Name = "lblSortOrder"
        Me.lblSortOrder.Size = New System.Drawing.Size(55, 13)
        Me.lblSortOrder.TabIndex = 2
        Me.lblSortOrder.Text = "Sort Order"
        Me.ToolTip1.SetToolTip(Me.lblSortOrder, "This value determines which order the item appears in the menu. Higher values make" & _
        " the item appear lower in the list of menu items.")
        '
        'nudPrintQty
        '
        Me.nudPrintQty.Enabled = False
        Me.nudPrintQty.Location = New System.Drawing.Point(106, 113)
        Me.nudPrintQty.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudPrintQty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPrintQty.Name = "nudPrintQty"
        Me.nudPrintQty.Size = New System.Drawing.Size(49, 20)
        Me.nudPrintQty.TabIndex = 1
        Me.nudPrintQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudSortOrder
        '
        Me.nudSortOrder.Enabled = False
        Me.nudSortOrder.Location = New System.Drawing.Point(282, 70)
        Me.nudSortOrder.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudSortOrder.Name = "nudSortOrder"
        Me.nudSortOrder.Size = New System.Drawing.Size(49, 20)
        Me.nudSortOrder.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.nudSortOrder, "This value determines which order the item appears in the menu. Higher values make" & _
        " the item appear lower in the list of menu items.")
        '
        'cbFlyout
        '
        Me.cbFlyout.AutoSize = True
        Me.cbFlyout.Enabled = False
        Me.cbFlyout.Location = New System.Drawing.Point(56, 70)
        Me.cbFlyout.Name = "cbFlyout"
        Me.cbFlyout.Size = New System.Drawing.Size(140, 17)
        Me.cbFlyout.TabIndex = 0
        Me.cbFlyout.Text = "Place under flyout menu"
        Me.ToolTip1.SetToolTip(Me.cbFlyout, "If you tick this box, the menu item will be contained within a flyout menu within" & _
        " the menu it is contained in, rather than being placed directly within the menu." & _
        "")
        Me.cbFlyout.UseVisualStyleBackColor = True
        '
        'cbSeparatorBefore
        '
        Me.cbSeparatorBefore.AutoSize = True
        Me.cbSeparatorBefore.Enabled = False
        Me.cbSeparatorBefore.Location = New System.Drawing.Point(56, 47)
        Me.cbSeparatorBefore.Name = "cbSeparatorBefore"
        Me.cbSeparatorBefore.Size = New System.Drawing.Size(140, 17)
        Me.cbSeparatorBefore.TabIndex = 0
        Me.cbSeparatorBefore.Text = "Display separator before"
        Me.ToolTip1.SetToolTip(Me.cbSeparatorBefore, "Tick to display a horizontal menu separator above this item in the menu")
        Me.cbSeparatorBefore.UseVisualStyleBackColor = True
        '
        'cbSeparatorAfter
        '
        Me.cbSeparatorAfter.AutoSize = True
        Me.cbSeparatorAfter.Enabled = False
        Me.cbSeparatorAfter.Location = New System.Drawing.Point(225, 47)
        Me.cbSeparatorAfter.Name = "cbSeparatorAfter"
        Me.cbSeparatorAfter.Size = New System.Drawing.Size(131, 17)
        Me.cbSeparatorAfter.TabIndex = 0
        Me.cbSeparatorAfter.Text = "Display separator after"
        Me.ToolTip1.SetToolTip(Me.cbSeparatorAfter, "Tick to display a horizontal menu separator below this item in the menu" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.cbSeparatorAfter.UseVisualStyleBackColor = True
        '
        'cbEnabled
        '
        Me.cbEnabled.AutoSize = True
        Me.cbEnabled.Location = New System.Drawing.Point(11, 20)
        Me.cbEnabled.Name = "cbEnabled"
        Me.cbEnabled.Size = New System.Drawing.Size(59, 17)
        Me.cbEnabled.TabIndex = 0
        Me.cbEnabled.Text = "Enable"
        Me.ToolTip1.SetToolTip(Me.cbEnabled, "Tick this box to display the selected report in the Print menu for this Window")
        Me.cbEnabled.UseVisualStyleBackColor = True
        '
        'uscReportMenuSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "uscReportMenuSetting"
        Me.Size = New System.Drawing.Size(434, 179)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudPrintQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSortOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblSortOrder As Label
    Friend WithEvents nudSortOrder As NumericUpDown
    Friend WithEvents cbSeparatorBefore As CheckBox
    Friend WithEvents cbSeparatorAfter As CheckBox
    Friend WithEvents cbEnabled As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cbFlyout As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cbPromptForPrintQty As CheckBox
    Friend WithEvents cbPreviewBeforePrinting As CheckBox
    Friend WithEvents lblPrintQty As Label
    Friend WithEvents nudPrintQty As NumericUpDown
    Friend WithEvents btnFormula As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
