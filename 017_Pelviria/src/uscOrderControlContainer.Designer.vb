<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscOrderControlContainer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvHeader As System.Windows.Forms.ListView
    Friend WithEvents chSKU As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents chQuantity As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriceEach As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTotalPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents chStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvHeader = New System.Windows.Forms.ListView
        Me.chSKU = New System.Windows.Forms.ColumnHeader
        Me.chDescription = New System.Windows.Forms.ColumnHeader
        Me.chQuantity = New System.Windows.Forms.ColumnHeader
        Me.chPriceEach = New System.Windows.Forms.ColumnHeader
        Me.chTotalPrice = New System.Windows.Forms.ColumnHeader
        Me.chStatus = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvHeader
        '
        Me.lvHeader.BackColor = System.Drawing.SystemColors.Window
        Me.lvHeader.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chSKU, Me.chDescription, Me.chQuantity, Me.chPriceEach, Me.chTotalPrice, Me.chStatus, Me.ColumnHeader1})
        Me.lvHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvHeader.Location = New System.Drawing.Point(0, 0)
        Me.lvHeader.Name = "lvHeader"
        Me.lvHeader.Size = New System.Drawing.Size(1048, 24)
        Me.lvHeader.TabIndex = 0
        Me.lvHeader.View = System.Windows.Forms.View.Details
        '
        'chSKU
        '
        Me.chSKU.Text = "SKU"
        Me.chSKU.Width = 55
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 142
        '
        'chQuantity
        '
        Me.chQuantity.Text = "Quantity"
        Me.chQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chQuantity.Width = 79
        '
        'chPriceEach
        '
        Me.chPriceEach.Text = "Price Each"
        Me.chPriceEach.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chPriceEach.Width = 90
        '
        'chTotalPrice
        '
        Me.chTotalPrice.Text = "Total Price"
        Me.chTotalPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chTotalPrice.Width = 96
        '
        'chStatus
        '
        Me.chStatus.Text = "Status"
        Me.chStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chStatus.Width = 88
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 356
        '
        'uscOrderControlContainer
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lvHeader)
        Me.Name = "uscOrderControlContainer"
        Me.Size = New System.Drawing.Size(1048, 248)
        Me.ResumeLayout(False)

    End Sub
End Class
