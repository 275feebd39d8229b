<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPriceChecker
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnCCLCheck As System.Windows.Forms.Button
    Friend WithEvents DsPriceChecker1 As AquilaBusinessLogicV3.dsPriceChecker
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCheckC2K As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPriceChecker))
        Me.btnCCLCheck = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.DsPriceChecker1 = New AquilaBusinessLogicV3.dsPriceChecker
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCheckC2K = New System.Windows.Forms.Button
        CType(Me.DsPriceChecker1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCCLCheck
        '
        Me.btnCCLCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCCLCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCCLCheck.Location = New System.Drawing.Point(704, 8)
        Me.btnCCLCheck.Name = "btnCCLCheck"
        Me.btnCCLCheck.TabIndex = 0
        Me.btnCCLCheck.Text = "Check CCL"
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(792, 416)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'DsPriceChecker1
        '
        Me.DsPriceChecker1.DataSetName = "dsPriceChecker"
        Me.DsPriceChecker1.Locale = New System.Globalization.CultureInfo("en-GB")
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 456)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(792, 22)
        Me.StatusBar1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCheckC2K)
        Me.Panel1.Controls.Add(Me.btnCCLCheck)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 416)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(792, 40)
        Me.Panel1.TabIndex = 3
        '
        'btnCheckC2K
        '
        Me.btnCheckC2K.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCheckC2K.Location = New System.Drawing.Point(624, 8)
        Me.btnCheckC2K.Name = "btnCheckC2K"
        Me.btnCheckC2K.TabIndex = 1
        Me.btnCheckC2K.Text = "Check C2K"
        '
        'frmPriceChecker
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 478)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPriceChecker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Price Checker"
        CType(Me.DsPriceChecker1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
