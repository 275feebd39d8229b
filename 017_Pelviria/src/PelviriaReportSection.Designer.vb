<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PelviriaReportSection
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
        Me.pnReportSectionHeader = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SectionEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblSectionType = New System.Windows.Forms.Label()
        Me.pnReportDesigner = New System.Windows.Forms.Panel()
        Me.pnReportSectionHeader.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnReportSectionHeader
        '
        Me.pnReportSectionHeader.BackColor = System.Drawing.Color.LightBlue
        Me.pnReportSectionHeader.ContextMenuStrip = Me.ContextMenuStrip1
        Me.pnReportSectionHeader.Controls.Add(Me.lblSectionType)
        Me.pnReportSectionHeader.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnReportSectionHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnReportSectionHeader.Name = "pnReportSectionHeader"
        Me.pnReportSectionHeader.Size = New System.Drawing.Size(110, 149)
        Me.pnReportSectionHeader.TabIndex = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SectionEditorToolStripMenuItem, Me.ToolStripSeparator1, Me.SelectAllMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 76)
        '
        'SectionEditorToolStripMenuItem
        '
        Me.SectionEditorToolStripMenuItem.Name = "SectionEditorToolStripMenuItem"
        Me.SectionEditorToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SectionEditorToolStripMenuItem.Text = "&Section Editor..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'SelectAllMenuItem
        '
        Me.SelectAllMenuItem.Image = My.Resources.Resources.selection
        Me.SelectAllMenuItem.Name = "SelectAllMenuItem"
        Me.SelectAllMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SelectAllMenuItem.Text = "Select &All"
        '
        'lblSectionType
        '
        Me.lblSectionType.AutoSize = True
        Me.lblSectionType.Location = New System.Drawing.Point(4, 4)
        Me.lblSectionType.Name = "lblSectionType"
        Me.lblSectionType.Size = New System.Drawing.Size(77, 13)
        Me.lblSectionType.TabIndex = 0
        Me.lblSectionType.Text = "Report Header"
        '
        'pnReportDesigner
        '
        Me.pnReportDesigner.AllowDrop = True
        Me.pnReportDesigner.BackColor = System.Drawing.Color.White
        Me.pnReportDesigner.ContextMenuStrip = Me.ContextMenuStrip1
        Me.pnReportDesigner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnReportDesigner.Location = New System.Drawing.Point(110, 0)
        Me.pnReportDesigner.Name = "pnReportDesigner"
        Me.pnReportDesigner.Size = New System.Drawing.Size(250, 149)
        Me.pnReportDesigner.TabIndex = 2
        '
        'PelviriaReportSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(360, 149)
        Me.Controls.Add(Me.pnReportDesigner)
        Me.Controls.Add(Me.pnReportSectionHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "PelviriaReportSection"
        Me.Text = "frmReportSection"
        Me.pnReportSectionHeader.ResumeLayout(False)
        Me.pnReportSectionHeader.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnReportSectionHeader As System.Windows.Forms.Panel
    Friend WithEvents lblSectionType As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SectionEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pnReportDesigner As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
