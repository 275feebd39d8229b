<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPelviriaImportErrorDlg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPelviriaImportErrorDlg))
        Me.llWebLink = New System.Windows.Forms.LinkLabel()
        Me.pbDlg = New System.Windows.Forms.PictureBox()
        Me.lblErrorTitle = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtErrorDetail = New System.Windows.Forms.TextBox()
        CType(Me.pbDlg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'llWebLink
        '
        Me.llWebLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llWebLink.AutoSize = True
        Me.llWebLink.Location = New System.Drawing.Point(82, 178)
        Me.llWebLink.Name = "llWebLink"
        Me.llWebLink.Size = New System.Drawing.Size(99, 13)
        Me.llWebLink.TabIndex = 0
        Me.llWebLink.TabStop = True
        Me.llWebLink.Text = "Optional helpful link"
        '
        'pbDlg
        '
        Me.pbDlg.Image = CType(resources.GetObject("pbDlg.Image"), System.Drawing.Image)
        Me.pbDlg.Location = New System.Drawing.Point(12, 12)
        Me.pbDlg.Name = "pbDlg"
        Me.pbDlg.Size = New System.Drawing.Size(64, 64)
        Me.pbDlg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbDlg.TabIndex = 2
        Me.pbDlg.TabStop = False
        '
        'lblErrorTitle
        '
        Me.lblErrorTitle.AutoSize = True
        Me.lblErrorTitle.Location = New System.Drawing.Point(82, 12)
        Me.lblErrorTitle.Name = "lblErrorTitle"
        Me.lblErrorTitle.Size = New System.Drawing.Size(52, 13)
        Me.lblErrorTitle.TabIndex = 4
        Me.lblErrorTitle.Text = "Error Title"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(374, 178)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtErrorDetail
        '
        Me.txtErrorDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErrorDetail.BackColor = System.Drawing.SystemColors.Window
        Me.txtErrorDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtErrorDetail.Location = New System.Drawing.Point(85, 40)
        Me.txtErrorDetail.Multiline = True
        Me.txtErrorDetail.Name = "txtErrorDetail"
        Me.txtErrorDetail.ReadOnly = True
        Me.txtErrorDetail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorDetail.Size = New System.Drawing.Size(364, 118)
        Me.txtErrorDetail.TabIndex = 0
        '
        'frmPelviriaImportErrorDlg
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(461, 213)
        Me.Controls.Add(Me.txtErrorDetail)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblErrorTitle)
        Me.Controls.Add(Me.pbDlg)
        Me.Controls.Add(Me.llWebLink)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPelviriaImportErrorDlg"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.pbDlg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents llWebLink As System.Windows.Forms.LinkLabel
    Friend WithEvents pbDlg As System.Windows.Forms.PictureBox
    Friend WithEvents lblErrorTitle As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtErrorDetail As System.Windows.Forms.TextBox
End Class
