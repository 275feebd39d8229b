<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPelviriaReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPelviriaReportForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnSavePDF = New System.Windows.Forms.ToolStripButton()
        Me.btnEmail = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNavFirst = New System.Windows.Forms.ToolStripButton()
        Me.btnNavBack = New System.Windows.Forms.ToolStripButton()
        Me.btnNavFwd = New System.Windows.Forms.ToolStripButton()
        Me.btnNavLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.txtPageNum = New System.Windows.Forms.ToolStripTextBox()
        Me.lblPageCount = New System.Windows.Forms.ToolStripLabel()
        Me.btnSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PageWidthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WholePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslCurrentPage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslPageCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslZoom = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnReport = New System.Windows.Forms.Panel()
        Me.pnContainer = New System.Windows.Forms.Panel()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.pnContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.btnSavePDF, Me.btnEmail, Me.btnPrint, Me.ToolStripSeparator1, Me.btnNavFirst, Me.btnNavBack, Me.btnNavFwd, Me.btnNavLast, Me.ToolStripSeparator2, Me.txtPageNum, Me.lblPageCount, Me.btnSearch, Me.ToolStripDropDownButton1, Me.btnRefresh})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(691, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        Me.btnSave.Text = "Save as..."
        '
        'btnSavePDF
        '
        Me.btnSavePDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSavePDF.Enabled = False
        Me.btnSavePDF.Image = CType(resources.GetObject("btnSavePDF.Image"), System.Drawing.Image)
        Me.btnSavePDF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSavePDF.Name = "btnSavePDF"
        Me.btnSavePDF.Size = New System.Drawing.Size(23, 22)
        Me.btnSavePDF.Text = "Document Management system is currently disabled in Tools->Options->General->Docu" & _
            "ment Management."
        '
        'btnEmail
        '
        Me.btnEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEmail.Enabled = False
        Me.btnEmail.Image = CType(resources.GetObject("btnEmail.Image"), System.Drawing.Image)
        Me.btnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(23, 22)
        Me.btnEmail.Text = "Outlook email integration is currently disabled in Tools->Options->General->Docum" & _
            "ent Management."
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.RightToLeftAutoMirrorImage = True
        Me.btnPrint.Size = New System.Drawing.Size(23, 22)
        Me.btnPrint.Text = "Print {0}..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnNavFirst
        '
        Me.btnNavFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavFirst.Enabled = False
        Me.btnNavFirst.Image = CType(resources.GetObject("btnNavFirst.Image"), System.Drawing.Image)
        Me.btnNavFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavFirst.Name = "btnNavFirst"
        Me.btnNavFirst.Size = New System.Drawing.Size(23, 22)
        Me.btnNavFirst.Text = "First page"
        '
        'btnNavBack
        '
        Me.btnNavBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavBack.Enabled = False
        Me.btnNavBack.Image = CType(resources.GetObject("btnNavBack.Image"), System.Drawing.Image)
        Me.btnNavBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavBack.Name = "btnNavBack"
        Me.btnNavBack.Size = New System.Drawing.Size(23, 22)
        Me.btnNavBack.Text = "Previous page"
        '
        'btnNavFwd
        '
        Me.btnNavFwd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavFwd.Enabled = False
        Me.btnNavFwd.Image = CType(resources.GetObject("btnNavFwd.Image"), System.Drawing.Image)
        Me.btnNavFwd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavFwd.Name = "btnNavFwd"
        Me.btnNavFwd.Size = New System.Drawing.Size(23, 22)
        Me.btnNavFwd.Text = "Next page"
        '
        'btnNavLast
        '
        Me.btnNavLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavLast.Enabled = False
        Me.btnNavLast.Image = CType(resources.GetObject("btnNavLast.Image"), System.Drawing.Image)
        Me.btnNavLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavLast.Name = "btnNavLast"
        Me.btnNavLast.Size = New System.Drawing.Size(23, 22)
        Me.btnNavLast.Text = "Last page"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'txtPageNum
        '
        Me.txtPageNum.Name = "txtPageNum"
        Me.txtPageNum.Size = New System.Drawing.Size(100, 25)
        '
        'lblPageCount
        '
        Me.lblPageCount.Name = "lblPageCount"
        Me.lblPageCount.Size = New System.Drawing.Size(18, 22)
        Me.lblPageCount.Text = "/1"
        '
        'btnSearch
        '
        Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(23, 22)
        Me.btnSearch.Text = "Search for text..."
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PageWidthToolStripMenuItem, Me.WholePageToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.CustomiseToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton1.Text = "Zoom"
        '
        'PageWidthToolStripMenuItem
        '
        Me.PageWidthToolStripMenuItem.Name = "PageWidthToolStripMenuItem"
        Me.PageWidthToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.PageWidthToolStripMenuItem.Text = "Page &Width"
        '
        'WholePageToolStripMenuItem
        '
        Me.WholePageToolStripMenuItem.Name = "WholePageToolStripMenuItem"
        Me.WholePageToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.WholePageToolStripMenuItem.Text = "&Whole Page"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem2.Text = "400%"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem3.Text = "300%"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem4.Text = "200%"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem5.Text = "100%"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem6.Text = "75%"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem7.Text = "50%"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItem8.Text = "25%"
        '
        'CustomiseToolStripMenuItem
        '
        Me.CustomiseToolStripMenuItem.Name = "CustomiseToolStripMenuItem"
        Me.CustomiseToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CustomiseToolStripMenuItem.Text = "Customise..."
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.Visible = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "PDF|*.pdf"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslCurrentPage, Me.tsslPageCount, Me.tsslZoom})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 522)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(691, 24)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslCurrentPage
        '
        Me.tsslCurrentPage.Name = "tsslCurrentPage"
        Me.tsslCurrentPage.Size = New System.Drawing.Size(225, 19)
        Me.tsslCurrentPage.Spring = True
        Me.tsslCurrentPage.Text = "Current Page: 0"
        Me.tsslCurrentPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsslPageCount
        '
        Me.tsslPageCount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsslPageCount.Name = "tsslPageCount"
        Me.tsslPageCount.Size = New System.Drawing.Size(225, 19)
        Me.tsslPageCount.Spring = True
        Me.tsslPageCount.Text = "Total Page Count: 0"
        Me.tsslPageCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsslZoom
        '
        Me.tsslZoom.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsslZoom.Name = "tsslZoom"
        Me.tsslZoom.Size = New System.Drawing.Size(225, 19)
        Me.tsslZoom.Spring = True
        Me.tsslZoom.Text = "Zoom: 100%"
        Me.tsslZoom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnReport
        '
        Me.pnReport.BackColor = System.Drawing.Color.White
        Me.pnReport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnReport.Location = New System.Drawing.Point(7, 7)
        Me.pnReport.Name = "pnReport"
        Me.pnReport.Size = New System.Drawing.Size(107, 61)
        Me.pnReport.TabIndex = 4
        '
        'pnContainer
        '
        Me.pnContainer.AutoScroll = True
        Me.pnContainer.Controls.Add(Me.pnReport)
        Me.pnContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnContainer.Location = New System.Drawing.Point(0, 25)
        Me.pnContainer.Name = "pnContainer"
        Me.pnContainer.Size = New System.Drawing.Size(691, 497)
        Me.pnContainer.TabIndex = 5
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmPelviriaReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(691, 546)
        Me.Controls.Add(Me.pnContainer)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPelviriaReportForm"
        Me.Text = "Report Form"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSavePDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNavFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNavBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNavFwd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNavLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtPageNum As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents lblPageCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PageWidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WholePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslCurrentPage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslPageCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslZoom As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnReport As System.Windows.Forms.Panel
    Friend WithEvents pnContainer As System.Windows.Forms.Panel
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
End Class
