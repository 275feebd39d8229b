Namespace Reports.Report_Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionEditorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SectionEditorForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox1 = New Pelviria.Reports.Report_Editor.SectionEditorForm.RefreshingListBox()
        Me.cbHideIfBlank = New System.Windows.Forms.CheckBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.cbSectionVisible = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.HideFormulaButton = New System.Windows.Forms.Button()
        Me.HideFormulaButtonImages = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(389, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(308, 270)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Sections"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Items.AddRange(New Object() {"Document Header", "Page Header", "Details", "Document Footer", "Page Footer"})
        Me.ListBox1.Location = New System.Drawing.Point(16, 42)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(260, 251)
        Me.ListBox1.TabIndex = 0
        '
        'cbHideIfBlank
        '
        Me.cbHideIfBlank.AutoSize = True
        Me.cbHideIfBlank.Location = New System.Drawing.Point(308, 74)
        Me.cbHideIfBlank.Name = "cbHideIfBlank"
        Me.cbHideIfBlank.Size = New System.Drawing.Size(122, 17)
        Me.cbHideIfBlank.TabIndex = 6
        Me.cbHideIfBlank.Text = "Hide section if blank"
        Me.ToolTip1.SetToolTip(Me.cbHideIfBlank, "Hide the selected section if it does not contain any data")
        Me.cbHideIfBlank.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(97, 13)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(55, 24)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.btnAdd, "Add a new section under the selected section")
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(158, 13)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(60, 24)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.ToolTip1.SetToolTip(Me.btnDelete, "Delete the selected section")
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Enabled = False
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(224, 13)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(24, 24)
        Me.btnUp.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnUp, "Move the selected section up")
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Enabled = False
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(253, 13)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(24, 24)
        Me.btnDown.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnDown, "Move the selected section down")
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'cbSectionVisible
        '
        Me.cbSectionVisible.AutoSize = True
        Me.cbSectionVisible.Location = New System.Drawing.Point(308, 42)
        Me.cbSectionVisible.Name = "cbSectionVisible"
        Me.cbSectionVisible.Size = New System.Drawing.Size(94, 17)
        Me.cbSectionVisible.TabIndex = 5
        Me.cbSectionVisible.Text = "Section visible"
        Me.ToolTip1.SetToolTip(Me.cbSectionVisible, "Check to make the selected section visible in the report")
        Me.cbSectionVisible.UseVisualStyleBackColor = True
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://docs.example/Help/paperwork_designer_section_editor"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(448, 9)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 9
        Me.PelviriaHelpButton1.TabStop = False
        '
        'HideFormulaButton
        '
        Me.HideFormulaButton.ImageIndex = 0
        Me.HideFormulaButton.ImageList = Me.HideFormulaButtonImages
        Me.HideFormulaButton.Location = New System.Drawing.Point(306, 107)
        Me.HideFormulaButton.Name = "HideFormulaButton"
        Me.HideFormulaButton.Size = New System.Drawing.Size(24, 24)
        Me.HideFormulaButton.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.HideFormulaButton, "Formula to determine whether section is shown or hidden...")
        Me.HideFormulaButton.UseVisualStyleBackColor = True
        '
        'HideFormulaButtonImages
        '
        Me.HideFormulaButtonImages.ImageStream = CType(resources.GetObject("HideFormulaButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.HideFormulaButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.HideFormulaButtonImages.Images.SetKeyName(0, "code_javascript_black_view.png")
        Me.HideFormulaButtonImages.Images.SetKeyName(1, "code_javascript_view.png")
        '
        'SectionEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 305)
        Me.Controls.Add(Me.HideFormulaButton)
        Me.Controls.Add(Me.PelviriaHelpButton1)
        Me.Controls.Add(Me.cbSectionVisible)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.cbHideIfBlank)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "SectionEditorForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Document Section Editor"
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As SectionEditorForm.RefreshingListBox
    Friend WithEvents cbHideIfBlank As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents cbSectionVisible As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents HideFormulaButton As System.Windows.Forms.Button
    Friend WithEvents HideFormulaButtonImages As System.Windows.Forms.ImageList
End Class
End Namespace
