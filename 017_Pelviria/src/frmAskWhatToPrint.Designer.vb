<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskWhatToPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAskWhatToPrint))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.cbPrintWorkshopCopy = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbDispatchNote = New System.Windows.Forms.CheckBox()
        Me.cbPrintTillReceipt = New System.Windows.Forms.CheckBox()
        Me.cbPrintVATReceipt = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtCompletionDate = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtPostalDate = New AquilaCSharpControls.NullableDateTimePicker()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnCancel)
        Me.GroupBox3.Controls.Add(Me.btnOk)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 342)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(512, 88)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(336, 16)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnCancel.Visible = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(424, 16)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 9
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "Done"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'cbPrintWorkshopCopy
        '
        Me.cbPrintWorkshopCopy.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPrintWorkshopCopy.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.cbPrintWorkshopCopy.Location = New System.Drawing.Point(24, 66)
        Me.cbPrintWorkshopCopy.Name = "cbPrintWorkshopCopy"
        Me.cbPrintWorkshopCopy.Size = New System.Drawing.Size(264, 34)
        Me.cbPrintWorkshopCopy.TabIndex = 11
        Me.cbPrintWorkshopCopy.Text = "Workshop Copy"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cbDispatchNote)
        Me.GroupBox2.Controls.Add(Me.cbPrintTillReceipt)
        Me.GroupBox2.Controls.Add(Me.cbPrintWorkshopCopy)
        Me.GroupBox2.Controls.Add(Me.cbPrintVATReceipt)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(512, 194)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Paperwork to Print"
        '
        'cbDispatchNote
        '
        Me.cbDispatchNote.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDispatchNote.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.cbDispatchNote.Location = New System.Drawing.Point(24, 146)
        Me.cbDispatchNote.Name = "cbDispatchNote"
        Me.cbDispatchNote.Size = New System.Drawing.Size(264, 36)
        Me.cbDispatchNote.TabIndex = 12
        Me.cbDispatchNote.Text = "Despatch Copy"
        '
        'cbPrintTillReceipt
        '
        Me.cbPrintTillReceipt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPrintTillReceipt.Checked = True
        Me.cbPrintTillReceipt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPrintTillReceipt.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.cbPrintTillReceipt.Location = New System.Drawing.Point(24, 26)
        Me.cbPrintTillReceipt.Name = "cbPrintTillReceipt"
        Me.cbPrintTillReceipt.Size = New System.Drawing.Size(264, 34)
        Me.cbPrintTillReceipt.TabIndex = 11
        Me.cbPrintTillReceipt.Text = "Till Receipt"
        '
        'cbPrintVATReceipt
        '
        Me.cbPrintVATReceipt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPrintVATReceipt.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.cbPrintVATReceipt.Location = New System.Drawing.Point(24, 106)
        Me.cbPrintVATReceipt.Name = "cbPrintVATReceipt"
        Me.cbPrintVATReceipt.Size = New System.Drawing.Size(264, 34)
        Me.cbPrintVATReceipt.TabIndex = 11
        Me.cbPrintVATReceipt.Text = "Customer Copy"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Collect Date"
        '
        'dtCompletionDate
        '
        Me.dtCompletionDate.CalendarFont = New System.Drawing.Font("Arial", 16.0!)
        Me.dtCompletionDate.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.dtCompletionDate.Location = New System.Drawing.Point(159, 24)
        Me.dtCompletionDate.Name = "dtCompletionDate"
        Me.dtCompletionDate.Size = New System.Drawing.Size(339, 32)
        Me.dtCompletionDate.TabIndex = 0
        Me.dtCompletionDate.Value = New Date(2005, 6, 9, 15, 28, 2, 318)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label2.Location = New System.Drawing.Point(6, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 32)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Postal Date"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.dtCompletionDate)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtPostalDate)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 207)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(512, 128)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delivery Options"
        '
        'dtPostalDate
        '
        Me.dtPostalDate.CalendarFont = New System.Drawing.Font("Arial", 16.0!)
        Me.dtPostalDate.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.dtPostalDate.Location = New System.Drawing.Point(159, 80)
        Me.dtPostalDate.Name = "dtPostalDate"
        Me.dtPostalDate.Size = New System.Drawing.Size(339, 32)
        Me.dtPostalDate.TabIndex = 0
        Me.dtPostalDate.Value = New Date(2005, 6, 9, 15, 27, 19, 506)
        '
        'frmAskWhatToPrint
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(528, 437)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAskWhatToPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sale Options"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents cbPrintWorkshopCopy As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents cbPrintTillReceipt As System.Windows.Forms.CheckBox
	Friend WithEvents cbPrintVATReceipt As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents dtCompletionDate As AquilaCSharpControls.NullableDateTimePicker
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents dtPostalDate As AquilaCSharpControls.NullableDateTimePicker
    Friend WithEvents cbDispatchNote As System.Windows.Forms.CheckBox
End Class
