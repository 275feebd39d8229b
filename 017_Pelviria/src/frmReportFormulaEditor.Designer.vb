<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportFormulaEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportFormulaEditor))
        Me.pnBottomButtons = New System.Windows.Forms.Panel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tvFieldExplorer = New System.Windows.Forms.TreeView()
        Me.ilFieldExplorer = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ElementHost1 = New System.Windows.Forms.Integration.ElementHost()
        Me.pnBottomButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBottomButtons
        '
        Me.pnBottomButtons.Controls.Add(Me.btnHelp)
        Me.pnBottomButtons.Controls.Add(Me.btnOK)
        Me.pnBottomButtons.Controls.Add(Me.btnCancel)
        Me.pnBottomButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnBottomButtons.Location = New System.Drawing.Point(0, 459)
        Me.pnBottomButtons.Name = "pnBottomButtons"
        Me.pnBottomButtons.Size = New System.Drawing.Size(756, 39)
        Me.pnBottomButtons.TabIndex = 0
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(12, 7)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(55, 24)
        Me.btnHelp.TabIndex = 1
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(594, 7)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(675, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tvFieldExplorer
        '
        Me.tvFieldExplorer.Dock = System.Windows.Forms.DockStyle.Right
        Me.tvFieldExplorer.ImageIndex = 0
        Me.tvFieldExplorer.ImageList = Me.ilFieldExplorer
        Me.tvFieldExplorer.Location = New System.Drawing.Point(566, 0)
        Me.tvFieldExplorer.Name = "tvFieldExplorer"
        Me.tvFieldExplorer.SelectedImageIndex = 0
        Me.tvFieldExplorer.Size = New System.Drawing.Size(190, 459)
        Me.tvFieldExplorer.TabIndex = 0
        '
        'ilFieldExplorer
        '
        Me.ilFieldExplorer.ImageStream = CType(resources.GetObject("ilFieldExplorer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilFieldExplorer.TransparentColor = System.Drawing.Color.Transparent
        Me.ilFieldExplorer.Images.SetKeyName(0, "data_yellow.png")
        Me.ilFieldExplorer.Images.SetKeyName(1, "font.png")
        Me.ilFieldExplorer.Images.SetKeyName(2, "photo_landscape2.png")
        Me.ilFieldExplorer.Images.SetKeyName(3, "merge_field.png")
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(563, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 459)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'ElementHost1
        '
        Me.ElementHost1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementHost1.Location = New System.Drawing.Point(0, 0)
        Me.ElementHost1.Name = "ElementHost1"
        Me.ElementHost1.Size = New System.Drawing.Size(563, 459)
        Me.ElementHost1.TabIndex = 4
        Me.ElementHost1.Text = "ElementHost1"
        Me.ElementHost1.Child = Nothing
        '
        'frmReportFormulaEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(756, 498)
        Me.Controls.Add(Me.ElementHost1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.tvFieldExplorer)
        Me.Controls.Add(Me.pnBottomButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReportFormulaEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formula Editor"
        Me.pnBottomButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnBottomButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents tvFieldExplorer As System.Windows.Forms.TreeView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ilFieldExplorer As System.Windows.Forms.ImageList
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents ElementHost1 As System.Windows.Forms.Integration.ElementHost
End Class
