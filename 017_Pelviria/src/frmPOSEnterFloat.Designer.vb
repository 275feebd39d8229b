<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOSEnterFloat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOSEnterFloat))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFloat = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.imgCashWarning = New System.Windows.Forms.PictureBox()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.lblFloatText = New System.Windows.Forms.Label()
        Me.gbAdvanced = New System.Windows.Forms.GroupBox()
        Me.ddlFloatSource = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2.SuspendLayout()
        CType(Me.imgCashWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 23)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Enter Float"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloat
        '
        Me.txtFloat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFloat.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtFloat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloat.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFloat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtFloat.Location = New System.Drawing.Point(169, 39)
        Me.txtFloat.Name = "txtFloat"
        Me.txtFloat.Size = New System.Drawing.Size(204, 35)
        Me.txtFloat.TabIndex = 8
        Me.txtFloat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(404, 361)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(323, 361)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 9
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.imgCashWarning)
        Me.GroupBox2.Controls.Add(Me.txtFloat)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(468, 104)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        '
        'imgCashWarning
        '
        Me.imgCashWarning.Image = CType(resources.GetObject("imgCashWarning.Image"), System.Drawing.Image)
        Me.imgCashWarning.Location = New System.Drawing.Point(379, 40)
        Me.imgCashWarning.Name = "imgCashWarning"
        Me.imgCashWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgCashWarning.TabIndex = 17
        Me.imgCashWarning.TabStop = False
        Me.imgCashWarning.Visible = False
        '
        'btnAdvanced
        '
        Me.btnAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.btnAdvanced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAdvanced.Image = My.Resources.Resources.genius
        Me.btnAdvanced.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdvanced.Location = New System.Drawing.Point(207, 361)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(110, 64)
        Me.btnAdvanced.TabIndex = 9
        Me.btnAdvanced.TabStop = False
        Me.btnAdvanced.Text = "Advanced (F2)"
        Me.btnAdvanced.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnAdvanced, "Click to switch to advanced mode and select where to draw float from.")
        Me.btnAdvanced.UseVisualStyleBackColor = False
        '
        'lblFloatText
        '
        Me.lblFloatText.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFloatText.ForeColor = System.Drawing.Color.White
        Me.lblFloatText.Location = New System.Drawing.Point(29, 131)
        Me.lblFloatText.Name = "lblFloatText"
        Me.lblFloatText.Size = New System.Drawing.Size(435, 102)
        Me.lblFloatText.TabIndex = 22
        Me.lblFloatText.Text = "This till has been setup sp that the float must be taken (drawn) from the <FloatA" &
    "ccount>." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To temporarily choose a different " &
    "source for the float for this till click the Advanced button below."
        '
        'gbAdvanced
        '
        Me.gbAdvanced.Controls.Add(Me.ddlFloatSource)
        Me.gbAdvanced.Controls.Add(Me.Label2)
        Me.gbAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbAdvanced.Location = New System.Drawing.Point(11, 236)
        Me.gbAdvanced.Name = "gbAdvanced"
        Me.gbAdvanced.Size = New System.Drawing.Size(468, 104)
        Me.gbAdvanced.TabIndex = 23
        Me.gbAdvanced.TabStop = False
        Me.gbAdvanced.Visible = False
        '
        'ddlFloatSource
        '
        Me.ddlFloatSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFloatSource.Font = New System.Drawing.Font("Microsoft Tai Le", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddlFloatSource.FormattingEnabled = True
        Me.ddlFloatSource.Location = New System.Drawing.Point(85, 56)
        Me.ddlFloatSource.Name = "ddlFloatSource"
        Me.ddlFloatSource.Size = New System.Drawing.Size(311, 24)
        Me.ddlFloatSource.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(349, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Draw Float From"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmPOSEnterFloat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(492, 435)
        Me.Controls.Add(Me.lblFloatText)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.gbAdvanced)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOSEnterFloat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter Float"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.imgCashWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtFloat As TextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents imgCashWarning As PictureBox
    Friend WithEvents btnAdvanced As Button
    Friend WithEvents lblFloatText As Label
    Friend WithEvents gbAdvanced As GroupBox
    Friend WithEvents ddlFloatSource As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ToolTip1 As ToolTip
End Class
